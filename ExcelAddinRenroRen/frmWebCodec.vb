''' <summary>
''' Dialog that URL-, XML- or HTML-encodes or decodes each cell in the first column of the
''' selection. The two combo boxes choose the operation, and results go into the column just to the
''' right. Cell reads and writes go through m_xl, while the selection comes from
''' Globals.ThisAddIn.Application, so xl must be set before OK is clicked. URL and HTML work is
''' delegated to System.Web.HttpUtility. XML work round-trips the text through an attribute of a
''' throwaway XmlDocument so the XML library does the escaping.
''' </summary>
Public Class frmWebCodec

    Dim m_xl As Microsoft.Office.Interop.Excel.Application


    Private Sub frmRefEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Index 0 gives both combo boxes a defined Text, which btnOK_Click matches against literal
        ' strings.
        Me.TopMost = True
        cbxType.SelectedIndex = 0
        cbxConvert.SelectedIndex = 0
        btnCancel.Focus()

    End Sub

    Public Property xl() As Microsoft.Office.Interop.Excel.Application
        Get
            Return m_xl
        End Get
        Set(ByVal value As Microsoft.Office.Interop.Excel.Application)
            m_xl = value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        '選択範囲が無い場合はエラーとする
        If Globals.ThisAddIn.Application.ActiveCell.Value2 Is Nothing Then
            MsgBox("変換する範囲を選択してから実行して下さい。", MsgBoxStyle.Information, "Web変換")
            Exit Sub
        End If

        Dim rngActive As Microsoft.Office.Interop.Excel.Range
        rngActive = Globals.ThisAddIn.Application.Selection

        Dim rngTarget1 As Microsoft.Office.Interop.Excel.Range
        ' Only the Column of this shifted range is used, so for a selection B2:D5 input is read
        ' from B and results are written to C, rows 2 to 5.
        rngTarget1 = rngActive.Offset(0, 1)

        Dim nStartRow As Integer
        Dim nStartColumn As Integer
        Dim nTargetColumn As Integer
        nStartRow = rngActive.Row
        nStartColumn = rngActive.Column
        nTargetColumn = rngTarget1.Column

        Dim nRowCount As Integer
        Dim nColumnCount As Integer
        nRowCount = rngActive.Rows.Count
        nColumnCount = rngActive.Columns.Count

        Dim i As Integer
        Dim sVal As String = ""
        Dim sRetVal As String = ""

        For i = nStartRow To nStartRow + nRowCount - 1
            ' Value2 of a numeric cell is a Double and is converted to String here; an empty cell
            ' yields Nothing.
            sVal = m_xl.Cells(i, nStartColumn).Value2

            Select Case cbxType.Text
                Case "エンコード"
                    Select Case cbxConvert.Text
                        Case "URL"
                            sRetVal = URLEncode(sVal)
                        Case "XML"
                            sRetVal = XMLEncode(sVal)
                        Case "HTML"
                            sRetVal = HTMLEncode(sVal)
                    End Select
                Case "デコード"
                    Select Case cbxConvert.Text
                        Case "URL"
                            sRetVal = URLDecode(sVal)
                        Case "XML"
                            sRetVal = XMLDecode(sVal)
                        Case "HTML"
                            sRetVal = HTMLDecode(sVal)
                    End Select
            End Select

            m_xl.Cells(i, nTargetColumn).Value2 = sRetVal
        Next i

        ' Set only after every row has been written.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Function URLEncode(ByVal sSourceString As Object) As String
        ' HttpUtility encodes as UTF-8 and turns spaces into '+'.
        URLEncode = System.Web.HttpUtility.UrlEncode(sSourceString)
    End Function

    Private Function XMLEncode(ByVal sSourceString As String) As String
        Dim xmlDoc As New Xml.XmlDocument

        Dim xmlDec As Xml.XmlDeclaration
        ' The declaration does not affect the result; only the attribute's serialized form is used
        ' below.
        xmlDec = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
        xmlDoc.AppendChild(xmlDec)

        Dim xmlElm As Xml.XmlElement
        xmlElm = xmlDoc.CreateElement("DOC")

        '属性追加
        Dim xmlAtr As Xml.XmlAttribute
        xmlAtr = xmlDoc.CreateAttribute("text")
        xmlAtr.Value = sSourceString
        xmlElm.Attributes.Append(xmlAtr)

        xmlDoc.AppendChild(xmlElm)

        '文字列で表示
        Dim sText As String = xmlAtr.OuterXml
        ' OuterXml has the form text="...", and embedded double quotes are written as &quot;, so
        ' the first and last quote delimit the escaped value. For example, a<b&c becomes
        ' a&lt;b&amp;c.
        Dim n1 As Integer = sText.IndexOf("""")
        Dim n2 As Integer = sText.LastIndexOf("""")

        n1 = n1 + 1

        ' An empty value serializes as text="", so after the increment n1 equals n2 and the result
        ' is empty.
        If n1 = n2 Then
            XMLEncode = ""
        Else
            XMLEncode = sText.Substring(n1, n2 - n1)
        End If
    End Function

    Private Function HTMLEncode(ByVal sSourceString As String) As String

        ' Escapes characters such as <, >, & and double quotes as HTML entities.
        HTMLEncode = System.Web.HttpUtility.HtmlEncode(sSourceString)

    End Function


    Private Function URLDecode(ByVal sSourceString As String) As String
        ' '+' becomes a space and %XX sequences are read as UTF-8 bytes.
        URLDecode = System.Web.HttpUtility.UrlDecode(sSourceString)
    End Function


    Private Function XMLDecode(ByVal sSourceString As String) As String
        Dim sData As String = ""

        sData = sData & "<?xml version=""1.0"" encoding=""UTF-8""?>"
        ' The input is placed raw inside an attribute so the parser expands its entities: a&amp;b
        ' decodes to a&b.
        sData = sData & "<DOC text=""" & sSourceString & """ />"

        Dim xmlDoc As New Xml.XmlDocument
        Try
            xmlDoc.LoadXml(sData)
        Catch ex As Exception
            ' Malformed input, such as a bare & or < or a raw double quote that ends the attribute
            ' early, makes LoadXml throw and yields an empty string.
            XMLDecode = ""
            Exit Function
        End Try
        ' Attribute-value normalization also applies here, so literal tabs and newlines in the
        ' input come back as spaces.
        XMLDecode = xmlDoc.DocumentElement.GetAttribute("text")

    End Function

    Private Function HTMLDecode(ByVal sSourceString As String) As String
        HTMLDecode = System.Web.HttpUtility.HtmlDecode(sSourceString)
    End Function

End Class
