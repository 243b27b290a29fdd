Imports System.Xml

''' <summary>
''' Checks the helper library's pieces one at a time: the 3DES cryptor's round trip and refusal of a
''' wrong password, a settings file that is made when missing and read back, XML saved and reloaded,
''' path-syntax checking in the HTML selector, and how one result object merges another into itself.
''' File-based tests write a fresh temp name and delete it in Finally.
''' </summary>
Public Class EvnobexTests

    <Fact>
    Public Sub Cryptor3DES_RoundTripsAndRefusesWrongPassword()
        Dim enc As ICryptor = New welleTra3DES("password1", 192, 64, "saltsalt")
        enc.Encrypt("<Products>EAIC</Products>")
        Assert.Equal(0, enc.Result.Code)

        Dim dec As ICryptor = New welleTra3DES("password1", 192, 64, "saltsalt")
        ' Decryption is fed the Base64 text the encryptor produced, so the round trip passes
        ' through the string form.
        dec.Decrypt(enc.EncryptedSourceBase64)
        Assert.Equal(0, dec.Result.Code)
        Assert.Equal("<Products>EAIC</Products>", dec.SourceTextPlane)

        Dim wrong As ICryptor = New welleTra3DES("password2", 192, 64, "saltsalt")
        wrong.Decrypt(enc.EncryptedSourceBase64)
        ' A wrong password shows as a nonzero Result.Code, not as an exception.
        Assert.NotEqual(0, wrong.Result.Code)
    End Sub

    <Fact>
    Public Sub Settings_CreatedWhenMissingAndReadBack()
        Dim sFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Try
            Dim settings As New evnobexSettings(sFile)
            ' The constructor by itself writes the missing file.
            Assert.True(File.Exists(sFile))
            settings.SetValue("DataFolder", "/tmp/parts")
            settings.Save()

            Dim again As New evnobexSettings(sFile)
            Assert.Equal("/tmp/parts", again.GetValue("DataFolder"))
            Assert.Equal(0, again.Result.Code)
        Finally
            File.Delete(sFile)
        End Try
    End Sub

    <Fact>
    Public Sub FendaNix_SavedAttributeIsFoundAfterLoad()
        Dim sFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Try
            Dim xml As New fendaNix()
            xml.CreateElement(xml.ElementRoot, "Products")
            ' AddAttribute lands on the element CreateElement just made, as the /DOC/Products
            ' check shows. After Load with nothing created, it lands on ElementRoot.
            xml.AddAttribute("value", "abc")
            xml.Save(sFile)

            Dim loaded As New fendaNix()
            loaded.Load(sFile)
            Dim elm As XmlElement = loaded.xmlDocument.SelectSingleNode("/DOC/Products")
            Assert.Equal("abc", elm.GetAttribute("value"))
            loaded.AddAttribute("note", "x")
            Assert.Equal("x", loaded.ElementRoot.GetAttribute("note"))
        Finally
            File.Delete(sFile)
        End Try
    End Sub

    <Fact>
    Public Sub ZalmeBex_PathSyntaxErrorsAreReported()
        ' No document is needed. Each malformed path comes back as Code -1 rather than throwing.
        Dim bex As New zalmeBex(Nothing)
        Assert.Equal(-1, bex.htmlXPathSelect("body/div").Code)
        Assert.Equal(-1, bex.htmlXPathSelect("/body[x]/div").Code)
        Assert.Equal(-1, bex.htmlXPathSelect("/tr[x][2]").Code)
        Assert.Equal(-1, bex.htmlXPathSelect("//div/p[@class='a'][1]").Code)
        Assert.Equal(-1, bex.htmlXPathSelect("/tr]x[2]").Code)
    End Sub

    <Fact>
    Public Sub Returns_CopyFromKeepsEarlierFirstMessage()
        Dim target As New evnobexReturns()
        target.AddErrorMessage("first")
        Dim source As New evnobexReturns()
        source.Code = evnobexReturns.evnobexResults.GeneralFailure
        source.AddErrorMessage("second")
        source.AddValue(5)

        ' The target keeps its own first message. It takes the source's code and values, and
        ' appends the source's messages after its own.
        target.CopyFrom(source)

        Assert.Equal(1, target.Code)
        Assert.Equal("first", target.ErrorMessage)
        Assert.Equal({"first", "second"}, target.ErrorMessages.ToArray())
        Assert.Equal(5, target.Values(0))
    End Sub

End Class
