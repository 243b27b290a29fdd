' Shows the fill and font colors of the top-left cell of the current Excel selection and applies
' them back to the whole selection. GetColorBack and GetColorFore read the cell into the two
' sample boxes. A cell with no color is shown by copying the transparency image into the box. A
' real color is converted to a Color, and the image is cleared. The display-box handlers then
' write that state to the selection, so a box's Image being set is the only flag that separates
' "no color" from a color. The form can be dragged with the left mouse button.
Imports Microsoft.Office.Interop
Public Class frmColorPIcker
    Private m_ptMouse As Point   'Mouseをクリックした場所
    Private Sub frmColorPIcker_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetColorBack()
        GetColorFore()
        ' The width is set before centering, so the form is centered at its final width.
        Me.Width = 50
        cAddinUtility.LocateCenter(Me)
    End Sub
    Private Sub pbxDispColorBack_Click(sender As Object, e As EventArgs) Handles pbxDispColorBack.Click
        SetSelectedColorBack()
    End Sub
    Private Sub pbxDispColorFore_Click(sender As Object, e As EventArgs) Handles pbxDispColorFore.Click
        SetSelectedColorFore()
    End Sub
    Private Sub pbxColorBack_Click(sender As Object, e As EventArgs) Handles pbxColorBack.Click
        GetColorBack()
    End Sub
    Private Sub pbxColorFore_Click(sender As Object, e As EventArgs) Handles pbxColorFore.Click
        GetColorFore()
    End Sub

    Private Sub SetSelectedColorBack()
        Dim rngCell As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        ' A non-Nothing Image means the box holds the "no color" state, so the fill is cleared
        ' instead of copying the box's placeholder back color.
        If pbxColorBack.Image IsNot Nothing Then
            rngCell.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
        Else
            rngCell.Interior.Color = pbxColorBack.BackColor
        End If
    End Sub

    Private Sub SetSelectedColorFore()
        Dim rngCell As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)

        If pbxColorFore.Image IsNot Nothing Then
            rngCell.Font.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
        Else
            rngCell.Font.Color = pbxColorFore.BackColor
        End If
    End Sub

    Private Sub GetColorBack()
        ' Only the first cell is read, so a selection with mixed colors shows the top-left cell's
        ' color.
        Dim rngCell As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)(1, 1)
        If rngCell.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone Then
            pbxColorBack.Image = pbxTransParent.Image
            pbxColorBack.BackColor = Panel1.BackColor
        Else
            ' The image is cleared after setting the color, which marks the box as holding a real
            ' color for SetSelectedColorBack.
            pbxColorBack.BackColor = ExcelColorToVBColor(rngCell.Interior.Color)
            pbxColorBack.Image = Nothing
        End If
    End Sub
    Private Sub GetColorFore()
        Dim rngCell As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)(1, 1)
        If rngCell.Font.ColorIndex = Excel.XlColorIndex.xlColorIndexNone Then
            pbxColorFore.Image = pbxTransParent.Image
            pbxColorFore.BackColor = Panel1.BackColor
        Else
            pbxColorFore.BackColor = ExcelColorToVBColor(rngCell.Font.Color)
            pbxColorFore.Image = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Excel packs red in the lowest byte, then green, then blue. For example, 65535 gives red 255,
    ''' then 255 \ 256 leaves 255 for green, and then 0 for blue, which is yellow.
    ''' </summary>
    Private Function ExcelColorToVBColor(ByVal nExcelColor As Integer) As Color
        Dim nBlude, nGreen, nRed As Integer
        nRed = nExcelColor Mod 256
        nExcelColor = nExcelColor \ 256
        nGreen = nExcelColor Mod 256
        nExcelColor = nExcelColor \ 256
        nBlude = nExcelColor
        Return Color.FromArgb(nRed, nGreen, nBlude)
    End Function

    Private Sub frmColorPIcker_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            ' This stores where inside the form the button was pressed, which MouseMove uses as
            ' the drag offset.
            m_ptMouse = New Point(e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Adding the cursor's current position minus the press position to the form location keeps the
    ''' grabbed point under the cursor.
    ''' </summary>
    Private Sub frmColorPIcker_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove
        'ダイアログ上をクリックしたのが左ボタンか調べる
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            'フォームを移動
            Me.Location = New Point(Me.Location.X + e.X - m_ptMouse.X, _
                                    Me.Location.Y + e.Y - m_ptMouse.Y)
        End If
    End Sub

    Private Sub pbxClose_Click(sender As Object, e As EventArgs) Handles pbxClose.Click
        Me.Close()
    End Sub
End Class
