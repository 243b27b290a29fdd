' Copies an XML parts element into this form's own document. On OK, it hands that copy to the
' owning ATSPfrmWeAutoShape to place on the clipboard, then pastes it into the active Excel sheet.
Imports System.Xml

Public Class ATSPfrmPasteToSheet
    Private m_xmlElmPartsSrc As XmlElement
    Private m_xmlElmParts As XmlElement
    Private m_fendaNixParts As evnobex.fendaNix
    Public WriteOnly Property xmlElmParts() As XmlElement
        Set(ByVal Value As XmlElement)
            m_xmlElmPartsSrc = Value
        End Set
    End Property
    Private Sub ATSPfrmPasteToSheet_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Assumes the owner is an ATSPfrmWeAutoShape, and clears its PasteToSheet reference when
        ' this form closes.
        CType(Me.Owner, ATSPfrmWeAutoShape).PasteToSheet = Nothing
    End Sub

    Private Sub CLEXfrmPasteToSheet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_fendaNixParts = New evnobex.fendaNix
        ' A deep ImportNode copies the caller's element and all its descendants into the new
        ' document, which AppendChild requires; the caller's element itself stays untouched.
        m_xmlElmParts = m_fendaNixParts.xmlDocument.ImportNode(m_xmlElmPartsSrc, True)
        m_fendaNixParts.ElementRoot.AppendChild(m_xmlElmParts)
        cAddinUtility.LocateCenter(Me)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim oOwnerForm As ATSPfrmWeAutoShape = Owner
        Dim rtnsWork As evnobex.evnobexReturns = oOwnerForm.SetClipboard(m_xmlElmParts)
        If (rtnsWork.Code <> 0) Then
            MsgBox("クリップボードへのデータ設定に失敗しました。", MsgBoxStyle.Critical, "部品貼り付け")
            Exit Sub
        End If
        ' The paste relies on the owner having filled the clipboard. The clipboard is cleared
        ' afterwards on both OK and Cancel.
        Globals.ThisAddIn.Application.ActiveSheet.Paste()
        Clipboard.Clear()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Clipboard.Clear()
        Me.Close()
    End Sub
End Class
