' A small dialog that pastes one stored part into the active Excel sheet. Load deep-copies the
' element passed through xmlElmParts into a new fendaNix document, OK hands that copy to
' SetClipboardAndTableExec and closes the dialog, and every close clears the owner's PasteToSheet
' reference. The paste goes through the clipboard: the part's spreadsheet XML and preview image go
' there first, Excel's Paste reads them, and then the recorded row heights and column widths are
' applied from the active cell.
Imports Microsoft.Win32
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Xml
Imports System.Drawing
Imports evnobex
Public Class CLEXfrmPasteToSheet

    ''' <summary>
    ''' The caller's element, read only once in Load.
    ''' </summary>
    Dim m_xmlElmPartsSrc As XmlElement
    ''' <summary>
    ''' The copy owned by m_fendaNixParts; this is what OK pastes.
    ''' </summary>
    Dim m_xmlElmParts As XmlElement
    ' 部品の保存先ファイル
    Dim m_fendaNixParts As fendaNix

    WriteOnly Property xmlElmParts As XmlElement
        Set(value As XmlElement)
            m_xmlElmPartsSrc = value
        End Set
    End Property

    Private Sub CLEXfrmPasteToSheet_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Dim ownerForm As CLEXfrmClipExcel
        ' Owner must be a CLEXfrmClipExcel, and its reference is cleared whether the dialog closes
        ' by OK or Cancel.
        ownerForm = Me.Owner
        ownerForm.PasteToSheet = Nothing
    End Sub

    Private Sub CLEXfrmPasteToSheet_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_fendaNixParts = New fendaNix
        ' インポートしたエレメントはバインドしたドキュメントからのインポートしなければならない
        m_xmlElmParts = m_fendaNixParts.xmlDocument.ImportNode(m_xmlElmPartsSrc, True)
        m_fendaNixParts.ElementRoot.AppendChild(m_xmlElmParts)
        cAddinUtility.LocateCenter(Me)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        SetClipboardAndTableExec(m_xmlElmParts)

        Me.Close()
    End Sub

    ' クリップボードへ設定する
    Public Sub SetClipboardAndTableExec(ByVal xmlElmParts As XmlElement)
        ' Expects base64 text in value (spreadsheet XML) and in image (a picture Bitmap.FromStream
        ' can read); malformed text or image data throws here, before the clipboard is changed.
        Dim byteFromBase64() As Byte
        Dim memStream As IO.MemoryStream
        Dim byteImageFromBase64() As Byte
        Dim imgBitmap As Image

        byteFromBase64 = Convert.FromBase64String(xmlElmParts.GetAttribute("value"))
        memStream = New IO.MemoryStream(byteFromBase64)

        byteImageFromBase64 = Convert.FromBase64String(xmlElmParts.GetAttribute("image"))
        imgBitmap = Bitmap.FromStream(New IO.MemoryStream(byteImageFromBase64), True)

        ' クリップボードにセットする
        Dim xmlDataObject As System.Windows.Forms.DataObject
        ' XML Spreadsheetの時のデータ
        xmlDataObject = New System.Windows.Forms.DataObject
        xmlDataObject.SetData(System.Windows.Forms.DataFormats.Bitmap, imgBitmap)
        xmlDataObject.SetData("XML Spreadsheet", memStream)
        ' Passing True keeps the data on the clipboard after the add-in exits, and the Paste below
        ' takes it from there.
        System.Windows.Forms.Clipboard.SetDataObject(xmlDataObject, True)
        ' Excelに貼付
        Dim xmlE As XmlElement
        Dim xmlRowNodes As XmlNodeList
        Dim xmlColNodes As XmlNodeList
        Dim xmlRowOrCOl As XmlElement
        Dim rngSel As Excel.Range
        Try
            Globals.ThisAddIn.Application.ActiveSheet.Paste()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "部品貼付け")
            Exit Sub
        End Try
        ' 列幅・行幅を設定する
        If ckbxNotResize.Checked = False Then
            Globals.ThisAddIn.Application.ScreenUpdating = False
            Try
                xmlE = xmlElmParts.SelectSingleNode("CELL_SIZE[1]")
                If IsNothing(xmlE) = False Then
                    xmlRowNodes = xmlE.SelectNodes("ROW")
                    xmlColNodes = xmlE.SelectNodes("COL")
                    rngSel = Globals.ThisAddIn.Application.ActiveCell
                    For i As Integer = 1 To xmlRowNodes.Count
                        xmlRowOrCOl = xmlRowNodes.Item(i - 1)
                        rngSel.Offset((i - 1), 0).Rows(1).RowHeight = CDbl(xmlRowOrCOl.GetAttribute("value"))
                    Next
                    For i As Integer = 1 To xmlColNodes.Count
                        xmlRowOrCOl = xmlColNodes.Item(i - 1)
                        rngSel.Offset(0, (i - 1)).Columns(1).ColumnWidth = CDbl(xmlRowOrCOl.GetAttribute("value"))
                    Next
                End If
            Finally
                Globals.ThisAddIn.Application.ScreenUpdating = True
            End Try
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
