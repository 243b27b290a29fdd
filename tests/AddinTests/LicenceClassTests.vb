''' <summary>
''' Checks the licence helpers in three parts. A setting record made by one cActivation is read back
''' by another, with the product key, the volume serial and the server expiry intact. Empty or
''' malformed records and a wrong key or salt each give a non-zero Code. ColNoToName turns column
''' numbers into letter names.
''' </summary>
Public Class LicenceClassTests

    <Fact>
    Public Sub SettingData_RoundTripsKeySerialAndExpiry()
        Dim act As New cActivation("server-key")
        act.sProductKey = "EAIC0123456789AB"
        Dim made = act.MakeSettingData("settings-key", "settings-salt")
        Assert.Equal(0, made.Code)

        ' The reader is built with a different key from the writer, so reading depends only on the
        ' key and salt passed to DecryptSettingData.
        Dim reader As New cActivation("settings-key")
        Assert.Equal(0, reader.DecryptSettingData(CStr(made.Value), "settings-key", "settings-salt").Code)
        Assert.Equal("EAIC0123456789AB", reader.sSettingProductKey)
        Assert.Equal(reader.GetOSVolumeSerial(), reader.sSettingOSVolumeSerial)
        Assert.Equal(act.dServerExpiredDate, reader.dSettingExpiredDate)
    End Sub

    <Fact>
    Public Sub SettingData_BadRecordsGiveAFailureCode()
        Dim act As New cActivation("settings-key")
        act.sProductKey = "EAIC0123456789AB"
        Dim sRecord = CStr(act.MakeSettingData("settings-key", "settings-salt").Value)
        Assert.NotEqual(0, act.DecryptSettingData("", "settings-key", "settings-salt").Code)
        Assert.NotEqual(0, act.DecryptSettingData("not base64!", "settings-key", "settings-salt").Code)
        Assert.NotEqual(0, act.DecryptSettingData(sRecord, "other-key", "settings-salt").Code)
        Assert.NotEqual(0, act.DecryptSettingData(sRecord, "settings-key", "short").Code)
    End Sub

    <Fact>
    Public Sub ColNoToName_GivesColumnLetters()
        ' 26 is the last single letter and 27 rolls over to AA; 703 = 26×26 + 26 + 1 is the first
        ' three-letter name, AAA.
        Assert.Equal({"A", "Z", "AA", "AAA"}, {1, 26, 27, 703}.Select(Function(n) cAddinUtility.ColNoToName(n, "")).ToArray())
    End Sub

End Class
