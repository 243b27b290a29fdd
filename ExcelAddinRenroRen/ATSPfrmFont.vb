' A dialog for choosing the fonts to use. On Load it fills one list with installed font families
' that offer a regular style, and another with the name attribute of each Font element under
' fendaNixFont's ElementRoot. The add and remove buttons change only the second list box; neither
' the OK handler nor the Cancel handler writes that list back to fendaNixFont.
Imports evnobex
Imports System.Drawing.Text
Imports System.Xml
''' -----------------------------------------------------------------------------
''' <summary>
''' 使用フォント管理。
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class ATSPfrmFont
    ''' <summary>
    ''' This must be assigned before the form is shown, because Load reads its ElementRoot with no
    ''' check for Nothing.
    ''' </summary>
    Private p_fendaNixFont As fendaNix

    Public Property fendaNixFont() As fendaNix
    Set(ByVal Value As fendaNix)
        p_fendaNixFont = Value
    End Set
    Get
        fendaNixFont = p_fendaNixFont
    End Get   
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' フォーム Load 時のイベントハンドラ。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub frmFont_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Const METHOD_NAME As String = "frmFont_Load"

        Dim fonts As New InstalledFontCollection
        Dim family As FontFamily
        Dim xmlNodels As xmlNodeList
        Dim xmlEle As xmlElement

        For Each family In fonts.Families
            ' Families without a regular style are left out, so they cannot be added to the use
            ' list.
            If family.IsStyleAvailable(FontStyle.Regular) = True Then
                lbxFontInstalled.Items.Add(family.Name)
            End If
        Next

        xmlNodels = p_fendaNixFont.ElementRoot.SelectNodes("Font")
        ' Each matched node is taken as an XmlElement, so only the name attribute of direct Font
        ' children of the root is listed.
        For Each xmlEle In xmlNodels
            lbxFontUse.Items.Add(xmlEle.GetAttribute("name"))
        Next

    End Sub

    Private Sub btnFontAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFontAdd.Click
        Dim str As String

        For Each str In lbxFontInstalled.SelectedItems
            ' Names already in the use list are skipped, so selecting a font that is already
            ' chosen adds nothing.
            If lbxFontUse.FindStringExact(str) = ListBox.NoMatches Then
                lbxFontUse.Items.Add(str)
            End If
        Next
    End Sub

    Private Sub btnFontRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFontRemove.Click
        Dim i As Integer

        ' The selection is walked from the last item to the first because each removal shrinks
        ' SelectedItems; counting upward would skip entries or run past the end.
        i = lbxFontUse.SelectedItems.Count - 1
        While i >= 0
            lbxFontUse.Items.Remove(lbxFontUse.SelectedItems(i))
            i = i - 1
        End While
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles btnOK.Click
        ' OK and Cancel only set the result; fendaNixFont is left unchanged here.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
