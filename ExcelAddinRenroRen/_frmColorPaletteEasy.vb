' A compact, borderless color palette that stands in for its owner palette form while it is open.
' On load it takes the owner's position, hides the owner and copies the owner's first sixteen
' palette colors into its own swatches. On close it hands its position back and shows the owner
' again, unless it was closed with the close box. A swatch click loads a color into the
' current-color box for the chosen mode, cell fill ("Back") or font ("Fore"). A right-click or
' Ctrl-click also applies the color to the Excel selection at once. The 5-pixel border works as
' resize handles, and the body and title label drag the form.
Imports Microsoft.Office.Interop

Public Class _frmColorPaletteEasy

    Private Const WS_EX_TOOLWINDOW As Integer = &H80&
    Private Const WS_EX_CLIENTEDGE As Integer = &H200&
    Private Const WS_EX_WINDOWEDGE As Integer = &H100&


    ''' <summary>
    ''' ORs 128 (&amp;H80, the same bit as WS_EX_TOOLWINDOW) into the extended style used when the
    ''' window handle is created.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim createParam As CreateParams = MyBase.CreateParams
            createParam.ExStyle = createParam.ExStyle Or 128
            Return createParam
        End Get
    End Property

    ''' <summary>
    ''' With the caption and border removed there is no system frame, so WndProc and the drag
    ''' handlers below are what let the user resize and move the form.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Initialize the Form.

        Me.Text = String.Empty
        Me.ControlBox = False
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.ShowInTaskbar = True

    End Sub

#Region " ※ Public Constants & Enum "
    ''' <summary>
    ''' Windows sends this message to ask which part of the window lies under the cursor, and the HT
    ''' values are the possible answers.
    ''' </summary>
    Private Const WM_NCHITTEST As Int32 = &H84

    Private Const HTERROR As Integer = (-2)
    Private Const HTTRANSPARENT As Integer = (-1)
    Private Const HTNOWHERE As Integer = 0
    Private Const HTCLIENT As Integer = 1
    Private Const HTCAPTION As Integer = 2
    Private Const HTSYSMENU As Integer = 3
    Private Const HTGROWBOX As Integer = 4
    Private Const HTSIZE As Integer = HTGROWBOX
    Private Const HTMENU As Integer = 5
    Private Const HTHSCROLL As Integer = 6
    Private Const HTVSCROLL As Integer = 7
    Private Const HTMINBUTTON As Integer = 8
    Private Const HTMAXBUTTON As Integer = 9
    Private Const HTLEFT As Integer = 10
    Private Const HTRIGHT As Integer = 11
    Private Const HTTOP As Integer = 12
    Private Const HTTOPLEFT As Integer = 13
    Private Const HTTOPRIGHT As Integer = 14
    Private Const HTBOTTOM As Integer = 15
    Private Const HTBOTTOMLEFT As Integer = 16
    Private Const HTBOTTOMRIGHT As Integer = 17
    Private Const HTBORDER As Integer = 18
    Private Const HTREDUCE As Integer = HTMINBUTTON
    Private Const HTZOOM As Integer = HTMAXBUTTON
    Private Const HTSIZEFIRST As Integer = HTLEFT
    Private Const HTSIZELAST As Integer = HTBOTTOMRIGHT

#End Region
    ''' <summary>
    ''' フォームのサイズ変更
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' For a hit-test, the screen point is packed into lParam with X in the low 16 bits and Y
        ' in the next 16. Both are read as signed Int16, so negative coordinates on other monitors
        ' are kept. For example, lParam &H00C80064 gives the screen point (100, 200), which is
        ' then converted to client coordinates.
        Select Case m.Msg
            Case WM_NCHITTEST
                Dim lParamBytes As Byte() = BitConverter.GetBytes(m.LParam.ToInt64())
                Dim p As Point = Me.PointToClient(New Point(BitConverter.ToInt16(lParamBytes, 0), BitConverter.ToInt16(lParamBytes, 2)))

                ' Only points inside the client rectangle, edges included, get a custom answer,
                ' and every other point falls through to default processing.
                If p.X <= Me.ClientRectangle.Right AndAlso p.X >= Me.ClientRectangle.Left AndAlso p.Y >= Me.ClientRectangle.Top AndAlso p.Y <= Me.ClientRectangle.Bottom Then

                    ' Each edge has a 5-pixel band, and the corner zones are checked first within
                    ' the left and right bands. In a 300x200 client, (2, 3) returns HTTOPLEFT and
                    ' (297, 100) returns HTRIGHT. Exiting before MyBase.WndProc makes Windows
                    ' treat the point as frame, so dragging it resizes the form.
                    If p.X < Me.ClientRectangle.Left + 5 Then
                        If p.Y < Me.ClientRectangle.Top + 5 Then
                            m.Result = New IntPtr(HTTOPLEFT) '左上
                            Exit Sub
                        ElseIf p.Y > Me.ClientRectangle.Bottom - 5 Then
                            m.Result = New IntPtr(HTBOTTOMLEFT) '左下
                            Exit Sub
                        Else
                            m.Result = New IntPtr(HTLEFT) '左
                            Exit Sub
                        End If
                    ElseIf p.X > Me.ClientRectangle.Right - 5 Then
                        If p.Y < Me.ClientRectangle.Top + 5 Then
                            m.Result = New IntPtr(HTTOPRIGHT) '右上
                            Exit Sub
                        ElseIf p.Y > Me.ClientRectangle.Bottom - 5 Then
                            m.Result = New IntPtr(HTBOTTOMRIGHT) '右下
                            Exit Sub
                        Else
                            m.Result = New IntPtr(HTRIGHT) '右
                            Exit Sub
                        End If
                    Else
                        ' In the middle column, (150, 198) returns HTBOTTOM. A point away from all
                        ' edges sets no result and goes to default processing, so clicks on child
                        ' controls still work.
                        If p.Y < Me.ClientRectangle.Top + 5 Then
                            m.Result = New IntPtr(HTTOP) '上
                            Exit Sub
                        ElseIf p.Y > Me.ClientRectangle.Bottom - 5 Then
                            m.Result = New IntPtr(HTBOTTOM) '下
                            Exit Sub
                        End If
                    End If
                End If

        End Select

        MyBase.WndProc(m)
    End Sub


    ''' <summary>
    ''' Gives the form focus whenever the pointer enters it.
    ''' </summary>
    Private Sub frmColorPaletteEasy_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        Me.Focus()
    End Sub

    ''' <summary>
    ''' The press point relative to the control that received MouseDown, either the form or
    ''' lblTitle.
    ''' </summary>
    Private ptMouse As Point
#Region " ◆◆ドラッグ ◆◆"
    Private Sub frmSheetSelecter_MouseDown(ByVal sender As System.Object, _
                                           ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, lblTitle.MouseDown

        'マウスボタンが押されたとき、フォームの位置を記憶する 
        If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            ptMouse = New Point(e.X, e.Y)
        End If
    End Sub

    Private Sub frmSheetSelecter_MouseMove(ByVal sender As System.Object, _
                                   ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove, lblTitle.MouseMove
        ' The pointer's offset from the press point is added to the form's location. A press at
        ' (10, 5) followed by a move to (14, 5) shifts the form 4 pixels right, which puts the
        ' pointer back at (10, 5) for the next move.
        If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            'マウスボタンが押されたままで移動しているとき 
            Me.Location = New Point(Me.Location.X + e.X - ptMouse.X, Me.Location.Y + e.Y - ptMouse.Y)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' This is True only after the close box is used. Any other way of closing leaves it False, so
    ''' FormClosed shows the owner again.
    ''' </summary>
    Private m_bClickClose As Boolean

    Private Sub pbxClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxClose.Click
        Me.DialogResult = DialogResult.Cancel
        m_bClickClose = True
        Me.Close()
    End Sub

    Private Sub pbxSwitchMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxSwitchMode.Click
        m_bClickClose = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs however the form is closed, so the owner reappears where this form was. Owner must be a
    ''' _frmColorPalette, or the cast fails.
    ''' </summary>
    Private Sub frmColorPaletteEasy_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        With CType(Me.Owner, _frmColorPalette)
            .Top = Me.Top
            .Left = Me.Left
        End With
    End Sub

    Private Sub frmColorPaletteEasy_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If m_bClickClose = False Then

            With CType(Me.Owner, _frmColorPalette)
                .Show()
            End With
        End If

    End Sub
    ''' <summary>
    ''' The mode box (pbxCellColor or pbxCharacterColor) whose Tag picks the Excel property being
    ''' painted.
    ''' </summary>
    Private m_pbxSelected As PictureBox
    ''' <summary>
    ''' The current-color box that swatch clicks write into. It always matches the selected mode.
    ''' </summary>
    Private m_pbxCurrntColor As PictureBox
    ''' <summary>
    ''' Black, used by pbxUnavailable_Click to reset the font color.
    ''' </summary>
    Private m_colorDefaultCharacter As Color

    Private Sub frmColorPaletteEasy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Takes over the owner's position and hides it, and it is shown again in FormClosed.
        With CType(Me.Owner, _frmColorPalette)
            Me.Left = .Left
            Me.Top = .Top
            .Hide()

            m_colorDefaultCharacter = System.Drawing.Color.FromArgb(0, 0, 0)
            ' These Tag strings drive the Select Case blocks in pbxMode_Click, ColorBox_MouseUp
            ' and pbxUnavailable_Click.
            pbxCellColor.Tag = "Back"
            pbxCharacterColor.Tag = "Fore"
            m_pbxSelected = pbxCellColor
            m_pbxCurrntColor = pbxSelectedColorCell

            pnlCharacterColor.BackColor = pnlCharacterColor.Parent.BackColor
            m_lstPalette = New List(Of PictureBox)
            Dim c As PictureBox

            ' Builds two rows of eight swatches in row-major order, so swatch (i, j) sits at index
            ' i*8+j. The owner's lstPlette must therefore have at least sixteen entries.
            For i As Integer = 0 To 1
                For j As Integer = 0 To 7

                    c = BuildColorBox(i, j, Color.White, "Palette")

                    m_lstPalette.Add(c)
                Next

            Next

            For i As Integer = 0 To m_lstPalette.Count - 1
                m_lstPalette(i).BackColor = .lstPlette(i).BackColor

            Next
        End With
    End Sub
    Private m_lstPalette As List(Of PictureBox)

    ''' <summary>
    ''' Each swatch is a 16x16 PictureBox inside a 20x20 label that gives a 2-pixel frame, with
    ''' frames spaced 22 pixels apart below pnlCellColor. For i=1 and j=3, the label's Left is
    ''' 2+22*3=68 and its Top is pnlCellColor.Bottom+24.
    ''' </summary>
    Private Function BuildColorBox(ByVal i As Integer, ByVal j As Integer, ByVal cl As Color, ByVal sKind As String) As PictureBox
        Dim l As label = New label()
        l.Width = 20
        l.Height = 20
        l.Left = 2 + (l.Width + 2) * j
        l.Top = 2 + pnlCellColor.Bottom + (l.Height + 2) * i
        l.BackColor = Me.pnlBase.BackColor
        Me.pnlBase.Controls.Add(l)


        Dim b As PictureBox = New PictureBox
        l.Controls.Add(b)
        b.Width = 16
        b.Height = 16
        b.Left = 2
        b.Top = 2
        b.BackColor = cl
        b.Tag = sKind
        ' Handlers are attached here because the boxes are created at run time, and sKind in Tag
        ' tells ColorBox_MouseUp how to treat the click.
        AddHandler b.MouseDown, AddressOf Me.ColorBox_MouseDown
        AddHandler b.MouseUp, AddressOf Me.ColorBox_MouseUp
        Return b
    End Function

    'セルに色を塗る
    Private Sub pbxSelectedColorCell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxSelectedColorCell.Click
        ' Paints the fill of the current Excel selection with the color shown in the cell-color
        ' box.
        With CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
            .Interior.Color = pbxSelectedColorCell.BackColor
        End With
    End Sub
    '文字色を塗る
    Private Sub pbxSelectedColorCharacter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxSelectedColorCharacter.Click
        ' Paints the font of the current Excel selection with the color shown in the
        ' character-color box.
        With CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
            .Font.Color = pbxSelectedColorCharacter.BackColor
        End With

    End Sub

    ''' <summary>
    ''' Clicking the mode that is already selected does nothing. Otherwise the old box's parent
    ''' frame takes back the background of its grandparent, which must be a Panel, and the new frame
    ''' turns red.
    ''' </summary>
    Private Sub pbxMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxCellColor.Click, pbxCharacterColor.Click
        Dim p As PictureBox = CType(sender, PictureBox)
        If m_pbxSelected Is p = False Then
            m_pbxSelected.Parent.BackColor = CType(m_pbxSelected.Parent.Parent, Panel).BackColor

            m_pbxSelected = p
            m_pbxSelected.Parent.BackColor = Color.Red

            ' Points the current-color box at the cell or character box to match the new mode.
            Select Case m_pbxSelected.Tag
                Case "Back"
                    m_pbxCurrntColor = Me.pbxSelectedColorCell
                Case "Fore"
                    m_pbxCurrntColor = Me.pbxSelectedColorCharacter
                Case Else
            End Select


        End If
    End Sub


    Private m_bMouseRightClick As Boolean
    ''' <summary>
    ''' Only records which button was pressed, and MouseUp reads the value and clears it, so one
    ''' press never carries over to the next.
    ''' </summary>
    Private Sub ColorBox_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        m_bMouseRightClick = False
        If e.Button = Windows.Forms.MouseButtons.Right Then
            m_bMouseRightClick = True
        End If
    End Sub

    Private Sub ColorBox_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim b As Boolean = m_bMouseRightClick
        m_bMouseRightClick = False

        ' Sender is always one of the swatch PictureBoxes, because handlers are attached only in
        ' BuildColorBox.
        Dim c As PictureBox = CType(sender, PictureBox)

        Dim sKind As String = CType(c.Tag, String)

        With CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
            Select Case sKind
                Case "Palette"
                    ' A plain left-click only loads the color into the current-color box, to be
                    ' applied later by clicking that box.
                    m_pbxCurrntColor.BackColor = c.BackColor

                    ' Ctrl or a right-button press also applies the color at once. In Fore mode,
                    ' right-clicking a red swatch turns both pbxSelectedColorCharacter and the
                    ' selection's font red.
                    If (Control.ModifierKeys And Keys.Control) = Keys.Control OrElse b = True Then
                        Select Case Me.m_pbxSelected.Tag
                            Case "Back" : .Interior.Color = Me.m_pbxCurrntColor.BackColor
                            Case "Fore" : .Font.Color = Me.m_pbxCurrntColor.BackColor
                            Case "Line"
                        End Select
                    End If

                Case Else

            End Select

        End With


    End Sub


    ''' <summary>
    ''' Clears the current mode's color: Back removes the cell fill through xlColorIndexNone, and
    ''' Fore sets the font back to black.
    ''' </summary>
    Private Sub pbxUnavailable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxUnavailable.Click
        With CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
            Select Case m_pbxSelected.Tag
                Case "Back" : .Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
                Case "Fore" : .Font.Color = m_colorDefaultCharacter
                Case "Line"
            End Select
        End With
    End Sub

End Class
