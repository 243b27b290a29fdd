' Drives cell formatting in Excel from a small floating form. Arrow keys released on the form,
' combined with modifier keys, act on the worksheet's current selection and then move that
' selection by its own size. The active mode (Fore, Back or Border, set through InitMode) decides
' whether a key changes the font colour, the cell fill or one border edge. It uses the colour held
' in pbxSelectedColor.BackColor and the line style chosen in the style picker. The two
' transparency flags turn painting into clearing and steer the colour-replace command, which
' compares cell fills by RGB after ExcelColorToVBColor unpacks them. On load the form opens a
' companion frmColorSelecter that follows it when dragged and is toggled by the palette button; on
' closing it reports back to the owning frmWeToolControl.
Imports evnobex.Vb.Utility.cAddinUtility
Imports Excel = Microsoft.Office.Interop.Excel

Public Class frmColorSelecterControl
    ''' <summary>
    ''' Client-area point where the left button went down; MouseMove subtracts it from each new
    ''' pointer position to get the drag distance.
    ''' </summary>
    Private ptMouse As Point

    ''' <summary>
    ''' This value and m_nBorderWeight are passed unchanged to Borders().LineStyle and Weight when
    ''' Ctrl+arrow draws in Border mode; both are set on Load and replaced by pbxSelectedLine_Click.
    ''' </summary>
    Private m_nLineStyle As Integer        'セルの罫線
    Private m_nBorderWeight As Integer     '罫線太さ
    Private m_sMode As String              '現在塗りモード（"Fore"："Back","Border"）
    ''' <summary>
    ''' When True, Ctrl+arrow painting clears instead of applying pbxSelectedColor (black font, no
    ''' fill, no border edge), and the replace command fills only unfilled cells. Set by a left
    ''' press on pbxTransParent; in this class it returns to False only on Load or through the
    ''' bSrcTransParent property.
    ''' </summary>
    Private m_bSrcTransParent As Boolean    '透過カラー ?
    ''' <summary>
    ''' When True (a non-left press on pbxTransParent), the replace command removes the fill of
    ''' matching cells instead of recolouring them.
    ''' </summary>
    Private m_bDstTransParent As Boolean    '透過カラー ?
    ''' <summary>
    ''' Companion colour picker, created and shown with this form as owner on Load, so it must exist
    ''' before MouseMove, the palette toggle or pbxTransParent touch it.
    ''' </summary>
    Private m_frmColorSelecter As frmColorSelecter = Nothing
    ''' <summary>
    ''' Tracks whether m_frmColorSelecter is currently shown, so the palette button knows which way
    ''' to toggle and which icon to display.
    ''' </summary>
    Private m_bColorSelecterOpen As Boolean


#Region "プロパティ"
    Public Property Mode() As String
        Get
            Return m_sMode
        End Get
        Set(ByVal value As String)
            ' Setting Mode changes how keys act but not the mode button images, which only
            ' InitMode updates; Load passes this value to InitMode, so a value set before the form
            ' is shown is both validated and displayed.
            m_sMode = value
        End Set
    End Property

    Public Property bSrcTransParent() As Boolean
        Get
            Return m_bSrcTransParent
        End Get
        Set(ByVal value As Boolean)
            m_bSrcTransParent = value
        End Set
    End Property

    Public Property bDstTransParent() As Boolean
        Get
            Return m_bDstTransParent
        End Get
        Set(ByVal value As Boolean)
            m_bDstTransParent = value
        End Set
    End Property
#End Region

    Private Sub frmColorSelecterControl_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' *-----------------------------------------------------
        ' フォーム CLOSE
        ' *-----------------------------------------------------
        Dim fc As frmWeToolControl
        ' Owner is converted to frmWeToolControl, so the form must be shown with such an owner;
        ' the owner is then given this form's Name.
        fc = Owner
        fc.CloseForm(Me.Name)
    End Sub

    Private Sub frmRuler_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Applies a Mode set before showing; an unset or unknown value falls back to Border inside
        ' InitMode.
        InitMode(m_sMode)
        ' Both swatches start black with neither side transparent, so the first Ctrl+arrow paints
        ' black and the replace command does nothing until the two colours differ.
        pbxSelectedColor.BackColor = Color.Black
        pbxDst.BackColor = Color.Black
        ' These numbers go straight to Excel's Borders LineStyle and Weight until a style is
        ' picked in the style dialog.
        m_nLineStyle = 1
        m_nBorderWeight = 2
        m_bSrcTransParent = False
        m_bDstTransParent = False

        cAddinUtility.LocateCenter(Me)
        ' The picker is shown with this form as owner but is not positioned here; MouseMove places
        ' it directly under this form once the form is dragged.
        m_frmColorSelecter = New frmColorSelecter
        m_frmColorSelecter.Show(Me)
        m_bColorSelecterOpen = True
    End Sub

    Private Sub frmRuler_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            ' Only a left press records the grab point, and MouseMove checks the same button, so
            ' drags with other buttons never move the form.
            ptMouse = New Point(e.X, e.Y)
        End If
    End Sub

    Private Sub frmRuler_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            ' Shifts the form by how far the pointer moved from the grab point: grabbed at (10,5)
            ' and now at (14,3), the form moves 4 pixels right and 2 up. The grab point is
            ' client-relative and the form moves with the pointer, so it stays valid for the whole
            ' drag.
            Me.Location = New Point(Me.Location.X + e.X - ptMouse.X, Me.Location.Y + e.Y - ptMouse.Y)
            ' Keeps the picker docked below this form with the left edges aligned.
            m_frmColorSelecter.Left = Me.Left
            m_frmColorSelecter.Top = Me.Bottom
        End If
    End Sub

    Private Sub frmRuler_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown
        Dim rng As Excel.Range

        ' The selection is read on every previewed key, but only Escape acts on it.
        rng = Globals.ThisAddIn.Application.Selection
        If e.KeyCode = Keys.Escape Then
            With Globals.ThisAddIn.Application
                ' Collapses the selection to its top-left cell: C3:E6 becomes C3.
                .Range(.Cells(rng.Row, rng.Column), .Cells(rng.Row, rng.Column)).Select()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Runs on every key release over this form. The modifier tests are ordered so the most
    ''' specific wins: Ctrl+Shift (clear) comes before Alt (copy fill), then Ctrl (paint), then
    ''' Shift (resize), and a plain arrow only moves. Each arrow moves the selection by its own
    ''' height or width, so a block moves as a block. Every branch swallows exceptions, so an arrow
    ''' that would move off the sheet, where Offset fails, leaves things as they stand after any
    ''' formatting already applied.
    ''' </summary>
    Private Sub btnCancel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        Dim rng As Excel.Range = Globals.ThisAddIn.Application.Selection
        ' ModifierKeys reads the current keyboard modifier state rather than e.Modifiers;
        ' Ctrl+Shift must be tested before Ctrl alone, which would also match.
        If (ModifierKeys And Keys.Control) = Keys.Control AndAlso (ModifierKeys And Keys.Shift) = Keys.Shift Then
            '------------------------------------------------------------
            ' 削除処理
            Try
                Select Case m_sMode
                    Case "Fore"
                        Select Case e.KeyCode
                            Case Keys.Left
                                ' Fore clearing resets the font to black on both the cell being
                                ' left and the cell arrived at, so sweeping across a row clears
                                ' every cell touched.
                                rng.Font.Color = Color.Black
                                rng = rng.Offset(0, -1 * rng.Columns.Count)
                                rng.Font.Color = Color.Black
                                rng.Select()
                            Case Keys.Right
                                rng.Font.Color = Color.Black
                                rng = rng.Offset(0, 1 * rng.Columns.Count)
                                rng.Font.Color = Color.Black
                                rng.Select()
                            Case Keys.Up
                                rng.Font.Color = Color.Black
                                rng = rng.Offset(-1 * rng.Rows.Count, 0)
                                rng.Font.Color = Color.Black
                                rng.Select()
                            Case Keys.Down
                                rng.Font.Color = Color.Black
                                rng = rng.Offset(1 * rng.Rows.Count, 0)
                                rng.Font.Color = Color.Black
                                rng.Select()
                        End Select
                    Case "Back"
                        Select Case e.KeyCode
                            Case Keys.Left
                                ' Back clearing removes the fill only from the cell being left;
                                ' the cell arrived at keeps its fill until the next step away from
                                ' it.
                                rng.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
                                rng = rng.Offset(0, -1 * rng.Columns.Count)
                                rng.Select()
                            Case Keys.Right
                                rng.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
                                rng = rng.Offset(0, 1 * rng.Columns.Count)
                                rng.Select()
                            Case Keys.Up
                                rng.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
                                rng = rng.Offset(-1 * rng.Rows.Count, 0)
                                rng.Select()
                            Case Keys.Down
                                rng.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
                                rng = rng.Offset(1 * rng.Rows.Count, 0)
                                rng.Select()
                        End Select
                    Case "Border"
                        Select Case e.KeyCode
                            Case Keys.Left
                                ' Clearing follows the same order as Ctrl drawing. Left and Up
                                ' move first and clear the edge on the cell arrived at, while
                                ' Right and Down clear the current cell and then move, so a step
                                ' right followed by a step left acts on the same cell. Horizontal
                                ' steps clear top edges; vertical steps clear left edges.
                                rng = rng.Offset(0, -1 * rng.Columns.Count)
                                rng.Select()
                                '選択範囲の罫線を全部ビジター解除
                                rng.Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                            Case Keys.Right
                                '選択範囲の罫線を全部ビジター解除
                                rng.Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                                rng = rng.Offset(0, 1 * rng.Columns.Count)
                                rng.Select()
                            Case Keys.Up
                                rng = rng.Offset(-1 * rng.Rows.Count, 0)
                                rng.Select()
                                '選択範囲の罫線を全部ビジター解除
                                rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                            Case Keys.Down
                                '選択範囲の罫線を全部ビジター解除
                                rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                                rng = rng.Offset(1 * rng.Rows.Count, 0)
                                rng.Select()
                        End Select
                End Select
            Catch ex As Exception
            End Try
        ElseIf e.Alt Then
            '------------------------------------------------------------
            ' スポイトモード
            '------------------------------------------------------------
            Try
                Select Case m_sMode
                    ' Alt is tested before Ctrl, so Alt+Ctrl+arrow also lands here; only Back mode
                    ' acts, and Fore and Border do nothing.
                    Case "Fore"
                    Case "Back"
                        ' The fill is copied from the range this many rows below and columns to
                        ' the right of the selection. With C3 selected it is read from row 2003,
                        ' column 2003, applied to C3, and then the selection moves on.
                        Dim iRow As Integer = 2000
                        Dim iColumn As Integer = 2000
                        Select Case e.KeyCode
                            Case Keys.Left
                                rng.Interior.Color = rng.Offset(iRow, iColumn).Interior.Color
                                rng = rng.Offset(0, -1 * rng.Columns.Count)
                                rng.Select()
                            Case Keys.Right
                                rng.Interior.Color = rng.Offset(iRow, iColumn).Interior.Color
                                rng = rng.Offset(0, 1 * rng.Columns.Count)
                                rng.Select()
                            Case Keys.Up
                                rng.Interior.Color = rng.Offset(iRow, iColumn).Interior.Color
                                rng = rng.Offset(-1 * rng.Rows.Count, 0)
                                rng.Select()
                            Case Keys.Down
                                rng.Interior.Color = rng.Offset(iRow, iColumn).Interior.Color
                                rng = rng.Offset(1 * rng.Rows.Count, 0)
                                rng.Select()
                        End Select
                    Case "Border"
                End Select
            Catch ex As Exception
            End Try
            '------------------------------------------------------------
            ' スポイトモード　ここまで
            '------------------------------------------------------------
        ElseIf (ModifierKeys And Keys.Control) = Keys.Control Then
            '*-----------------------------------------------------
            ' １セル単位移動
            '*-----------------------------------------------------
            Try
                Select Case m_sMode
                    Case "Fore"
                        Select Case e.KeyCode
                            Case Keys.Left
                                ' With the source transparent, Fore painting resets the font to
                                ' black instead of using the swatch colour; the cell is painted
                                ' before the selection moves, so the starting cell is always
                                ' included.
                                If m_bSrcTransParent Then
                                    rng.Font.Color = Color.Black
                                Else
                                    rng.Font.Color = pbxSelectedColor.BackColor
                                End If
                                rng = rng.Offset(0, -1 * rng.Columns.Count)
                                rng.Select()
                            Case Keys.Right
                                If m_bSrcTransParent Then
                                    rng.Font.Color = Color.Black
                                Else
                                    rng.Font.Color = pbxSelectedColor.BackColor
                                End If
                                rng = rng.Offset(0, 1 * rng.Columns.Count)
                                rng.Select()
                            Case Keys.Up
                                If m_bSrcTransParent Then
                                    rng.Font.Color = Color.Black
                                Else
                                    rng.Font.Color = pbxSelectedColor.BackColor
                                End If
                                rng = rng.Offset(-1 * rng.Rows.Count, 0)
                                rng.Select()
                            Case Keys.Down
                                If m_bSrcTransParent Then
                                    rng.Font.Color = Color.Black
                                Else
                                    rng.Font.Color = pbxSelectedColor.BackColor
                                End If
                                rng = rng.Offset(1 * rng.Rows.Count, 0)
                                rng.Select()
                        End Select
                    Case "Back"
                        Select Case e.KeyCode
                            Case Keys.Left
                                If m_bSrcTransParent Then
                                    ' A transparent source removes the fill (colour index none)
                                    ' rather than painting it white.
                                    rng.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
                                Else
                                    rng.Interior.Color = pbxSelectedColor.BackColor
                                End If
                                rng = rng.Offset(0, -1 * rng.Columns.Count)
                                rng.Select()
                            Case Keys.Right
                                If m_bSrcTransParent Then
                                    rng.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
                                Else
                                    rng.Interior.Color = pbxSelectedColor.BackColor
                                End If
                                rng = rng.Offset(0, 1 * rng.Columns.Count)
                                rng.Select()
                            Case Keys.Up
                                If m_bSrcTransParent Then
                                    rng.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
                                Else
                                    rng.Interior.Color = pbxSelectedColor.BackColor
                                End If
                                rng = rng.Offset(-1 * rng.Rows.Count, 0)
                                rng.Select()
                            Case Keys.Down
                                If m_bSrcTransParent Then
                                    rng.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
                                Else
                                    rng.Interior.Color = pbxSelectedColor.BackColor
                                End If
                                rng = rng.Offset(1 * rng.Rows.Count, 0)
                                rng.Select()
                        End Select
                    Case "Border"
                        Select Case e.KeyCode
                            Case Keys.Left
                                ' Left and Up move first and draw on the cell arrived at; Right
                                ' and Down draw on the current cell and then move. Stepping right
                                ' from C3 draws C3's top edge and lands on D3, and stepping back
                                ' left lands on C3 and draws that same edge again, so walking out
                                ' and back retraces the same edges. Horizontal steps draw top
                                ' edges; vertical steps draw left edges.
                                rng = rng.Offset(0, -1 * rng.Columns.Count)
                                rng.Select()
                                If m_bSrcTransParent Then
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                                Else
                                    ' Style, weight and colour are set per edge; with the source
                                    ' transparent only LineStyle is set, to none, and the weight
                                    ' and colour are left as they were.
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = m_nLineStyle
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeTop).Weight = m_nBorderWeight
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeTop).Color = pbxSelectedColor.BackColor
                                End If
                            Case Keys.Right
                                If m_bSrcTransParent Then
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                                Else
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = m_nLineStyle
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeTop).Weight = m_nBorderWeight
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeTop).Color = pbxSelectedColor.BackColor
                                End If
                                rng = rng.Offset(0, 1 * rng.Columns.Count)
                                rng.Select()
                            Case Keys.Up
                                rng = rng.Offset(-1 * rng.Rows.Count, 0)
                                rng.Select()
                                If m_bSrcTransParent Then
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                                Else
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = m_nLineStyle
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).Weight = m_nBorderWeight
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).Color = pbxSelectedColor.BackColor
                                End If
                            Case Keys.Down
                                If m_bSrcTransParent Then
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                                Else
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = m_nLineStyle
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).Weight = m_nBorderWeight
                                    rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).Color = pbxSelectedColor.BackColor
                                End If
                                rng = rng.Offset(1 * rng.Rows.Count, 0)
                                rng.Select()
                        End Select
                End Select
            Catch ex As Exception
            End Try
        ElseIf (ModifierKeys And Keys.Shift) = Keys.Shift Then
            Try
                '*-----------------------------------------------------
                ' 選択範囲拡張
                ' ①選択範囲の行・列が１であれば、１セルに縮小
                ' ②処理前は、左上のセルを開始とした選択モード
                ' ③選択範囲の右下と現在のカーソル位置を開始点にした
                '    選択モードに変更する
                '   　「Ctrl_移動」
                '     「Shift_左方向キー」で処理離れたセルが左方向選択範囲になる
                ' ④同じセルでShift矢印キーを押しても以下、前の処理が繰り返される
                '*-----------------------------------------------------
                Dim rangeStart As Excel.Range
                Dim rangeEnd As Excel.Range

                ' Shift resizes the selection while keeping its top-left corner fixed: Left and Up
                ' shrink it, and Right and Down grow it.
                Select Case e.KeyCode
                    Case Keys.Left
                        ' A one-column selection is left unchanged, so Shift+Left never shrinks
                        ' below one column and never extends the selection leftward.
                        If rng.Columns.Count <> 1 Then
                            rangeStart = rng
                            ' rangeEnd is the bottom-right cell of the new area. For B2:D4 (3
                            ' rows, 3 columns) it is B2 offset by (2, 1), which is C4, so B2:C4 is
                            ' selected. Offset on the whole range keeps its size, but only its
                            ' top-left Row and Column are read.
                            rangeEnd = rangeStart.Offset(rng.Rows.Count - 1 + 0, rng.Columns.Count - 1 - 1)
                            With Globals.ThisAddIn.Application
                                .Range(.Cells(rangeStart.Row, rangeStart.Column), .Cells(rangeEnd.Row, rangeEnd.Column)).Select()
                            End With
                        End If
                    Case Keys.Right
                        rangeStart = rng.Offset(0, 0)
                        ' Growth example: B2:D4 gives B2 offset by (2, 3), which is E4, so B2:E4
                        ' is selected.
                        rangeEnd = rangeStart.Offset(rng.Rows.Count - 1 + 0, rng.Columns.Count - 1 + 1)
                        With Globals.ThisAddIn.Application
                            .Range(.Cells(rangeStart.Row, rangeStart.Column), .Cells(rangeEnd.Row, rangeEnd.Column)).Select()
                        End With
                    Case Keys.Up
                        ' Same guard for rows: a one-row selection stays as it is.
                        If rng.Rows.Count <> 1 Then
                            rangeStart = rng
                            rangeEnd = rangeStart.Offset(rng.Rows.Count - 1 - 1, rng.Columns.Count - 1 + 0)
                            With Globals.ThisAddIn.Application
                                .Range(.Cells(rangeStart.Row, rangeStart.Column), .Cells(rangeEnd.Row, rangeEnd.Column)).Select()
                            End With
                        End If
                    Case Keys.Down
                        rangeStart = rng.Offset(0, 0)
                        ' Example: B2:D4 gives B2 offset by (3, 2), which is D5, so B2:D5 is
                        ' selected.
                        rangeEnd = rangeStart.Offset(rng.Rows.Count - 1 + 1, rng.Columns.Count - 1 + 0)
                        With Globals.ThisAddIn.Application
                            .Range(.Cells(rangeStart.Row, rangeStart.Column), .Cells(rangeEnd.Row, rangeEnd.Column)).Select()
                        End With
                End Select
            Catch ex As Exception
            End Try
        Else
            Try
                Select Case e.KeyCode
                    Case Keys.Left
                        ' No modifier: the selection moves by its own size with no formatting, so
                        ' E2:G3 moves left to B2:D3.
                        rng = rng.Offset(0, -1 * rng.Columns.Count)
                        rng.Select()
                    Case Keys.Right
                        rng = rng.Offset(0, 1 * rng.Columns.Count)
                        rng.Select()
                    Case Keys.Up
                        rng = rng.Offset(-1 * rng.Rows.Count, 0)
                        rng.Select()
                    Case Keys.Down
                        rng = rng.Offset(1 * rng.Rows.Count, 0)
                        rng.Select()
                End Select
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub frmRuler_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' The red LED shows that the form has lost focus, so arrow keys are no longer reaching
        ' this form's key handler; GotFocus switches it back to green.
        pbxStatus.Image = imglstButton.Images.Item("LEDRed")
    End Sub

    Private Sub frmRuler_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        pbxStatus.Image = imglstButton.Images.Item("LEDGreen")
    End Sub


    Private Sub pbxSelectedLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxSelectedLine.Click
        ' *-----------------------------------------------------
        ' 選択している罫線スタイルを変更
        ' *-----------------------------------------------------
        Dim frmStyle As New frmRulerStyle
        ' Style and weight change only when the dialog returns OK; the dialog is disposed either
        ' way.
        If frmStyle.ShowDialog(Me) = DialogResult.OK Then
            Dim img As Image
            ' The chosen combo item is used directly as an Image for the preview box.
            img = frmStyle.cbxLineStyle.SelectedItem
            pbxSelectedLine.Image = img
            ' Each index maps to an Excel line style and weight pair. An index outside 0 to 12,
            ' such as -1 when nothing is chosen, keeps the previous values while the preview image
            ' is still replaced.
            Select Case frmStyle.cbxLineStyle.SelectedIndex
                Case 0
                    m_nLineStyle = Excel.XlLineStyle.xlContinuous   '実線
                    m_nBorderWeight = Excel.XlBorderWeight.xlThin   '細線
                Case 1
                    m_nLineStyle = Excel.XlLineStyle.xlContinuous   '実線
                    m_nBorderWeight = Excel.XlBorderWeight.xlMedium   '中
                Case 2
                    m_nLineStyle = Excel.XlLineStyle.xlContinuous   '実線
                    m_nBorderWeight = Excel.XlBorderWeight.xlThick   '太線
                Case 3
                    m_nLineStyle = Excel.XlLineStyle.xlDash   '破線
                    m_nBorderWeight = Excel.XlBorderWeight.xlThin   '細線
                Case 4
                    m_nLineStyle = Excel.XlLineStyle.xlDash   '破線
                    m_nBorderWeight = Excel.XlBorderWeight.xlMedium   '中
                Case 5
                    m_nLineStyle = Excel.XlLineStyle.xlDashDot   '一点鎖線
                    m_nBorderWeight = Excel.XlBorderWeight.xlThin   '細線
                Case 6
                    m_nLineStyle = Excel.XlLineStyle.xlDashDot   '一点鎖線
                    m_nBorderWeight = Excel.XlBorderWeight.xlMedium   '中
                Case 7
                    m_nLineStyle = Excel.XlLineStyle.xlDashDotDot   '二点鎖線
                    m_nBorderWeight = Excel.XlBorderWeight.xlThin   '細線
                Case 8
                    m_nLineStyle = Excel.XlLineStyle.xlDashDotDot   '二点鎖線
                    m_nBorderWeight = Excel.XlBorderWeight.xlMedium   '中
                Case 9
                    m_nLineStyle = Excel.XlLineStyle.xlDot          '点線
                    m_nBorderWeight = Excel.XlBorderWeight.xlThin   '細線
                Case 10
                    m_nLineStyle = Excel.XlLineStyle.xlDouble       '二重線
                    m_nBorderWeight = Excel.XlBorderWeight.xlThick   '太線
                Case 11
                    m_nLineStyle = Excel.XlLineStyle.xlSlantDashDot '点鎖線
                    m_nBorderWeight = Excel.XlBorderWeight.xlThin   '細線
                Case 12
                    m_nLineStyle = Excel.XlLineStyle.xlSlantDashDot '点鎖線
                    m_nBorderWeight = Excel.XlBorderWeight.xlMedium   '中
            End Select
        End If
        ' A form shown with ShowDialog is not disposed on closing, so it is released here.
        frmStyle.Dispose()
    End Sub

    Private Sub pbxColorFore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxColorFore.Click
        ' *-----------------------------------------------------
        ' 着色モード設定
        ' *-----------------------------------------------------
        InitMode("Fore")
    End Sub

    Private Sub pbxColorBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxColorBack.Click
        ' *-----------------------------------------------------
        ' 塗りつぶしモード
        ' *-----------------------------------------------------
        InitMode("Back")
    End Sub

    Private Sub pbxColorBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxColorBorder.Click
        ' *-----------------------------------------------------
        ' 罫線モード
        ' *-----------------------------------------------------
        InitMode("Border")
    End Sub

    ''' <summary>
    ''' Records the mode and shows the matching button as on and the other two as off; key handling
    ''' compares m_sMode against the names Fore, Back and Border.
    ''' </summary>
    Private Sub InitMode(ByVal sMode As String)
        m_sMode = sMode
        Select Case m_sMode
            Case "Fore"
                pbxColorFore.Image = imglstButton.Images.Item("ForeColorOn")
                pbxColorBack.Image = imglstButton.Images.Item("BackColorOff")
                pbxColorBorder.Image = imglstButton.Images.Item("BorderColorOff")
            Case "Back"
                pbxColorFore.Image = imglstButton.Images.Item("ForeColorOff")
                pbxColorBack.Image = imglstButton.Images.Item("BackColorOn")
                pbxColorBorder.Image = imglstButton.Images.Item("BorderColorOff")
            Case "Border"
                pbxColorFore.Image = imglstButton.Images.Item("ForeColorOff")
                pbxColorBack.Image = imglstButton.Images.Item("BackColorOff")
                pbxColorBorder.Image = imglstButton.Images.Item("BorderColorOn")
            ' Any other value, including an unset one, is replaced by Border, so after InitMode
            ' m_sMode holds one of the three handled names.
            Case Else
                m_sMode = "Border"
                pbxColorFore.Image = imglstButton.Images.Item("ForeColorOff")
                pbxColorBack.Image = imglstButton.Images.Item("BackColorOff")
                pbxColorBorder.Image = imglstButton.Images.Item("BorderColorOn")
        End Select
    End Sub

    Private Sub pbxClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxClose.Click
        ' *-----------------------------------------------------
        ' フォームを閉じる
        ' *-----------------------------------------------------
        Me.Close()
    End Sub

    Private Sub pbxPalette_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pbxPalette.Click
        ' *-----------------------------------------------------
        ' パネルの開閉
        ' *-----------------------------------------------------
        If m_bColorSelecterOpen Then
            ' Hiding keeps the picker instance, so its state is still there for the next Show.
            m_bColorSelecterOpen = False
            m_frmColorSelecter.Hide()
            pbxPalette.Image = imglstButton.Images.Item("SelecterOpen")
        Else
            m_bColorSelecterOpen = True
            m_frmColorSelecter.Show()
            pbxPalette.Image = imglstButton.Images.Item("SelecterClose")
        End If
        ' Focus returns here so that arrow-key commands keep working after a click on the palette
        ' button.
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Applies the shown colour to the whole selection at once: font colour in Fore mode and fill
    ''' in Back mode, while Border mode changes nothing.
    ''' </summary>
    Private Sub pbxSelectedColor_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim rng As Excel.Range = Globals.ThisAddIn.Application.Selection

        Select Case m_sMode
            Case "Fore"
                rng.Font.Color = pbxSelectedColor.BackColor
            Case "Back"
                rng.Interior.Color = pbxSelectedColor.BackColor
            Case "Border"
        End Select
    End Sub


    Private Sub pbxTransParent_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pbxTransParent.MouseDown
        ' *-----------------------------------------------------
        ' 透過カラー  
        ' 左ボタンでは、選択色を透過
        ' 右ボタンでは、格納庫を透過
        ' *-----------------------------------------------------
        If e.Button = MouseButtons.Left Then
            ' The swatch takes the transparency image, and its BackColor becomes Panel1's
            ' background colour, so later colour comparisons see that colour.
            pbxSelectedColor.Image = pbxTransParent.Image
            pbxSelectedColor.BackColor = Panel1.BackColor
            m_bSrcTransParent = True
        Else
            pbxDst.Image = pbxTransParent.Image
            pbxDst.BackColor = Panel1.BackColor
            m_bDstTransParent = True
        End If
        ' The picker is notified only after the swatch and flag have changed.
        m_frmColorSelecter.InitSelectColor()
    End Sub

    Private Sub pbxColorChage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxColorChage.Click
        ' *-----------------------------------------------------
        ' ①表示変数（pbcSelectedColor）と格納変数（pbxDst）に
        '    両方に色設定が設定済みの場合入れ替え処理
        '    （透過もある）
        ' ②表示変数（pbcSelectedColor）と格納変数（pbxDst）の
        '    色が設定済みで同じ場合は何もしない
        ' ③選択範囲内のセルの情報を取得
        ' *-----------------------------------------------------
        If (m_bSrcTransParent AndAlso m_bDstTransParent) OrElse (pbxSelectedColor.BackColor = pbxDst.BackColor) Then
            '-----------------------------------------------------------------------------
        Else
            ' This branch runs only when the two swatches are not both transparent and their
            ' BackColor differs. With a transparent source, unfilled cells get the destination
            ' colour; with a transparent destination, cells matching the source colour lose their
            ' fill; otherwise matching cells are recoloured. Example: source red, destination
            ' blue, A1:A3 filled red, green, red gives blue, green, blue.
            Dim rngSelected As Excel.Range
            Dim rng As Excel.Range
            Dim cl As Color
            ' 選択範囲内のセルの情報を取得
            rngSelected = Globals.ThisAddIn.Application.Selection
            Dim bFlag As Boolean
            bFlag = True
            ' Compares against True, so this branch runs when the source is transparent; the
            ' destination cannot also be transparent here because that pair was excluded above.
            If bFlag = m_bSrcTransParent Then
                ' For Each over a Range visits every cell of the selection one at a time.
                For Each rng In rngSelected
                    ' *-----------------------------------------------------------
                    ' 透過＞白の場合、透過の条件は　green 但し指定以外は TRUE
                    ' *-----------------------------------------------------------
                    If rng.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone Then
                        ' Unfilled is tested by colour index none, so cells with any fill, even
                        ' white, are left alone.
                        rng.Interior.Color = pbxDst.BackColor
                    End If
                Next
            ElseIf bFlag = m_bDstTransParent Then
                For Each rng In rngSelected
                    ' Each cell fill is unpacked from Excel's packed number before comparing, and
                    ' only RGB is compared, so the swatch's alpha plays no part.
                    cl = ExcelColorToVBColor(rng.Interior.Color)
                    If IsSameColor(cl, pbxSelectedColor.BackColor) Then
                        rng.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
                    End If
                Next
            Else
                ' Neither side is transparent here, so this is a plain replacement of every fill
                ' that matches the source colour with the destination colour.
                For Each rng In rngSelected
                    cl = ExcelColorToVBColor(rng.Interior.Color)
                    If IsSameColor(cl, pbxSelectedColor.BackColor) Then
                        rng.Interior.Color = pbxDst.BackColor
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' True when red, green and blue all match; alpha is ignored.
    ''' </summary>
    Private Function IsSameColor(ByVal cl01 As Color, ByVal cl02 As Color) As Boolean
        '-------------------------------------------------
        '２つのcolorが一致するか？
        '-------------------------------------------------
        If cl01.R = cl02.R AndAlso cl01.G = cl02.G AndAlso cl01.B = cl02.B Then
            IsSameColor = True
        Else
            IsSameColor = False
        End If
    End Function

    ''' <summary>
    ''' Unpacks an Excel colour number byte by byte, lowest byte first. Excel keeps red in the
    ''' lowest byte, and the value held in iB is passed as FromArgb's red argument and iR as blue.
    ''' Example: 255 gives iB 255, iG 0, iR 0, so FromArgb(255, 0, 0) is pure red; 65280 gives pure
    ''' green.
    ''' </summary>
    Private Function ExcelColorToVBColor(ByVal nExcelColor As Integer) As Color
        '-------------------------------------------------
        '色の変換（エクセルのカラー→VBのカラー）
        '-------------------------------------------------
        Dim iG As Integer
        Dim iB As Integer
        Dim iR As Integer
        ' *-----------------------------------------------------
        ' エクセルカラーから色情報を取得
        ' *-----------------------------------------------------
        iB = nExcelColor Mod 256
        ' Integer division drops the byte just read, so after two steps only the top byte remains.
        ' Input must lie between 0 and 16777215: a larger value leaves more than 255 here and a
        ' negative one gives negative parts, and FromArgb throws in either case.
        nExcelColor = nExcelColor \ 256
        iG = nExcelColor Mod 256
        nExcelColor = nExcelColor \ 256
        iR = nExcelColor

        ' FromArgb with three arguments takes red, green and blue in that order and always returns
        ' an opaque colour.
        ExcelColorToVBColor = Color.FromArgb(iB, iG, iR)
    End Function

End Class
