' A floating color picker for the Excel add-in: at load it builds a grid of clickable swatches and
' tool buttons, keeps one "current color" box for each target (cell fill, font, border), and
' writes colors to the current Excel selection. Every swatch click goes through one
' MouseDown/MouseUp pair that dispatches on the swatch's Tag string, while the selected mode box's
' Tag ("Back", "Fore", "Line") decides which Excel property is written. State shared across
' handlers includes the selected mode box, the current color box, the 16-slot palette list, the
' depth base color and a right-click flag set on MouseDown and consumed on MouseUp. The borderless
' window is dragged by its title or body and resized through custom hit-testing, and closing only
' hides it. Palettes round-trip to .wcs files as R/G/B attributes, and the border and striping
' buttons write to Borders and Interior of the selection.
Imports Microsoft.Office.Interop

Public Class _frmColorPalette

    ''' <summary>
    ''' WS_EX_TOOLWINDOW is OR-ed into the window style in CreateParams; the HT values are the Win32
    ''' hit-test codes that WndProc hands back for WM_NCHITTEST so the frameless form can still be
    ''' resized from its edges and corners.
    ''' </summary>
    Private Const WS_EX_TOOLWINDOW As Integer = &H80
    Private Const WS_EX_CLIENTEDGE As Integer = &H200
    Private Const WS_EX_WINDOWEDGE As Integer = &H100
    Private Const WM_NCHITTEST As Integer = &H84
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

    ''' <summary>
    ''' The point is in the coordinates of whichever control raised MouseDown (the form or
    ''' lblTitle); MouseMove from the same control uses the same origin, so the difference is a true
    ''' drag offset.
    ''' </summary>
    Private ptMouse As Point            'マウス移動でクライアント位置の移動量を保持
    ''' <summary>
    ''' One of pbxCellColor, pbxCharacterColor or pbxLineColor; its parent is drawn red as the
    ''' highlight, and its Tag picks which Excel property the apply branches write.
    ''' </summary>
    Private m_pbxSelected As PictureBox
    ''' <summary>
    ''' Points at pbxSelectedColorCell, pbxSelectedColorCharacter or pbxSelectedColorLine to match
    ''' the selected mode; swatch clicks copy their color into this box's BackColor, and
    ''' lblLineSelect reads it from here.
    ''' </summary>
    Private m_pbxCurrntColor As PictureBox
    ''' <summary>
    ''' Filled from arrayColorSet(0, 0) during load and written back to Font.Color when the
    ''' "Unavailable" swatch is clicked in font mode.
    ''' </summary>
    Private m_colorDefaultCharacter As Color    '既定値の文字色
    Private m_pbxSupit As PictureBox            'スポイトのピクチャーボックス
    Private m_pbxDepth As PictureBox            '濃淡パネルのピクチャーボックス
    Private m_lstPalette As List(Of PictureBox) 'パレットのピクチャーボックスのコレクション
    Private m_colorDepthBase As Color           '濃淡パネルの基本色（トラックバー値が元色）
    ''' <summary>
    ''' Set by ColorBox_MouseDown and read then cleared by ColorBox_MouseUp, so releasing the right
    ''' button acts the same as a Ctrl+click.
    ''' </summary>
    Private m_bMouseRightClick As Boolean       '前回のマウスクリックは右クリック？

    'アイコン
    Private m_imgCharacterColor As Image

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            ' Takes the styles the base form would use and only adds the tool-window extended
            ' style, so every other style the base class chose is kept when the handle is created.
            Dim ret As CreateParams = MyBase.CreateParams
            ret.ExStyle = ret.ExStyle Or WS_EX_TOOLWINDOW
            Return ret
        End Get
    End Property
    '-----------------------------------------------------------------------------------------------
    'フォームのロード
    '-----------------------------------------------------------------------------------------------
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Removes caption text, control box and border, so no title bar is left; moving the window
        ' then depends on the MouseDown/MouseMove handlers below and resizing on WndProc.
        Me.Text = String.Empty
        Me.ControlBox = False
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.ShowInTaskbar = True
    End Sub
    '**********************************************************************************************
    'フォーム関連の制御
    '**********************************************************************************************
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Only WM_NCHITTEST is intercepted: a point within 5 pixels of a client edge gets a sizing
        ' code, and Windows then resizes the form as if it had a border. Example with a 200x100
        ' client area: (3, 50) gives HTLEFT, (198, 2) gives HTTOPRIGHT, and (100, 50) falls
        ' through to the base handler. Each sizing branch returns at once, so MyBase.WndProc is
        ' skipped and cannot overwrite m.Result.
        Select Case m.Msg
            Case WM_NCHITTEST
                ' WM_NCHITTEST carries the screen point in LParam, with x in the low 16 bits and y
                ' in the high 16 bits, both signed. Example: 200*65536+300 is screen (300,200),
                ' which PointToClient turns into form coordinates.
                Dim lParamBytes As Byte() = BitConverter.GetBytes(m.LParam.ToInt64())
                Dim pos As Point = Me.PointToClient(New Point(BitConverter.ToInt16(lParamBytes, 0), BitConverter.ToInt16(lParamBytes, 2)))
                ' The nested tests keep the check inside the client rectangle, Right and Bottom
                ' included; points outside it go straight to the base handler.
                If pos.X <= Me.ClientRectangle.Right Then
                    If pos.X >= Me.ClientRectangle.Left Then
                        If pos.Y >= Me.ClientRectangle.Top Then
                            If pos.Y <= Me.ClientRectangle.Bottom Then
                                ' The left band is tested before the right and middle columns, and
                                ' inside each column the top band before the bottom, so the 5x5
                                ' corner squares resolve to the diagonal codes rather than a plain
                                ' edge.
                                If pos.X < Me.ClientRectangle.Left + 5 Then
                                    If pos.Y < Me.ClientRectangle.Top + 5 Then
                                        m.Result = HTTOPLEFT
                                        Return
                                    ElseIf pos.Y > Me.ClientRectangle.Bottom - 5 Then
                                        m.Result = HTBOTTOMLEFT
                                        Return
                                    Else
                                        m.Result = HTLEFT
                                        Return
                                    End If
                                ElseIf pos.X > ClientRectangle.Right - 5 Then
                                    If pos.Y < Me.ClientRectangle.Top + 5 Then
                                        m.Result = HTTOPRIGHT
                                        Return
                                    ElseIf pos.Y > Me.ClientRectangle.Bottom - 5 Then
                                        m.Result = HTBOTTOMRIGHT
                                        Return
                                    Else
                                        m.Result = HTRIGHT
                                        Return
                                    End If
                                Else
                                    ' In the middle column only the top and bottom bands return a
                                    ' code; the interior drops out of every If and reaches
                                    ' MyBase.WndProc, which reports a normal client hit so child
                                    ' controls keep their clicks.
                                    If pos.Y < Me.ClientRectangle.Top + 5 Then
                                        m.Result = HTTOP
                                        Return
                                    ElseIf pos.Y > Me.ClientRectangle.Bottom - 5 Then
                                        m.Result = HTBOTTOM
                                        Return
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
        End Select
        ' Reached for every other message and for interior hit-tests, leaving default handling
        ' intact.
        MyBase.WndProc(m)
    End Sub
    Private Sub frmSheetSelecter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown, lblTitle.MouseDown
        ' Only the left button starts a drag, and MouseMove checks the same button, so
        ' right-button movement never moves the form.
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            'mousemove前の初期値として、クリックした座標を保持
            Me.ptMouse = New Point(e.X, e.Y)
        End If
    End Sub
    Private Sub frmSheetSelecter_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove, lblTitle.MouseMove
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            ' Example: pressed at (10, 5), pointer now at (14, 3), so Location shifts by (+4, -2).
            ' Since the form moves with the pointer, e.X and e.Y drift back toward ptMouse, and
            ' each event adds only the newest movement.
            Location = New Point(Location.X + e.X - ptMouse.X, Location.Y + e.Y - ptMouse.Y)
        End If
    End Sub
    Private Sub pbxClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxClose.Click
        ' FormClosing below cancels the close and hides instead, so this leaves the same instance,
        ' with its palette and settings, ready to be shown again.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub pbxSwitchMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxSwitchMode.Click
        ' Each click creates and shows a fresh _frmColorPaletteEasy owned by this form.
        Dim newForm As New _frmColorPaletteEasy
        newForm.Show(Me)
    End Sub
    ''' <summary>
    ''' Returns the live list built in Load, not a copy, so callers that change a box's BackColor
    ''' change this palette; it is Nothing until Load has run.
    ''' </summary>
    Public ReadOnly Property lstPlette() As List(Of PictureBox)
        Get
            Return m_lstPalette
        End Get
    End Property
    Private Sub frmColorPalette_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Every close request, including the one from pbxClose, is turned into a hide.
        e.Cancel = True
        Me.Hide()
    End Sub
    Private Sub frmColorPalette_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts with no pending right-click, so the first swatch release follows the modifier
        ' keys only.
        m_bMouseRightClick = False

        '-------------------------------------------------------------------------------------------
        'カラーセットの確立
        '-------------------------------------------------------------------------------------------
        Dim arrayColorSet(5, 8) As Color
        ' Rows 0 to 4, columns 0 to 7, hold the fixed base colors; the grid loop below places
        ' arrayColorSet(i, j) at grid row i, column j.
        arrayColorSet(0, 0) = Color.FromArgb(0, 0, 0)
        arrayColorSet(0, 1) = Color.FromArgb(&H99, &H33, &H0)
        arrayColorSet(0, 2) = Color.FromArgb(&H33, &H33, &H0)
        arrayColorSet(0, 3) = Color.FromArgb(&H0, &H33, &H0)
        arrayColorSet(0, 4) = Color.FromArgb(&H0, &H33, &H66)
        arrayColorSet(0, 5) = Color.FromArgb(&H0, &H0, &H80)
        arrayColorSet(0, 6) = Color.FromArgb(&H33, &H33, &HF)
        arrayColorSet(0, 7) = Color.FromArgb(&H33, &H33, &H33)

        arrayColorSet(1, 0) = Color.FromArgb(&H80, &H0, &H0)
        arrayColorSet(1, 1) = Color.FromArgb(&HFF, &H66, &H0)
        arrayColorSet(1, 2) = Color.FromArgb(&H80, &H80, &H0)
        arrayColorSet(1, 3) = Color.FromArgb(&H0, &H80, &H0)
        arrayColorSet(1, 4) = Color.FromArgb(&H0, &H80, &H80)
        arrayColorSet(1, 5) = Color.FromArgb(&H0, &H0, &HFF)
        arrayColorSet(1, 6) = Color.FromArgb(&H66, &H66, &H99)
        arrayColorSet(1, 7) = Color.FromArgb(&H80, &H80, &H80)

        arrayColorSet(2, 0) = Color.FromArgb(&HFF, &H0, &H0)
        arrayColorSet(2, 1) = Color.FromArgb(&HFF, &H99, &H0)
        arrayColorSet(2, 2) = Color.FromArgb(&H99, &HCC, &H0)
        arrayColorSet(2, 3) = Color.FromArgb(&H33, &H99, &H66)
        arrayColorSet(2, 4) = Color.FromArgb(&H33, &HCC, &HCC)
        arrayColorSet(2, 5) = Color.FromArgb(&H33, &H66, &HFF)
        arrayColorSet(2, 6) = Color.FromArgb(&H80, &H0, &H80)
        arrayColorSet(2, 7) = Color.FromArgb(&H96, &H96, &H96)

        arrayColorSet(3, 0) = Color.FromArgb(&HFF, &H0, &HFF)
        arrayColorSet(3, 1) = Color.FromArgb(&HFF, &HCC, &H0)
        arrayColorSet(3, 2) = Color.FromArgb(&HFF, &HFF, &H0)
        arrayColorSet(3, 3) = Color.FromArgb(&H0, &HFF, &H0)
        arrayColorSet(3, 4) = Color.FromArgb(&H0, &HFF, &HFF)
        arrayColorSet(3, 5) = Color.FromArgb(&H0, &HCC, &HFF)
        arrayColorSet(3, 6) = Color.FromArgb(&H99, &H33, &H66)
        arrayColorSet(3, 7) = Color.FromArgb(&HC0, &HC0, &HC0)

        arrayColorSet(4, 0) = Color.FromArgb(&HFF, &H99, &HCC)
        arrayColorSet(4, 1) = Color.FromArgb(&HFF, &HCC, &H99)
        arrayColorSet(4, 2) = Color.FromArgb(&HFF, &HFF, &H99)
        arrayColorSet(4, 3) = Color.FromArgb(&HCC, &HFF, &HCC)
        arrayColorSet(4, 4) = Color.FromArgb(&HCC, &HFF, &HFF)
        arrayColorSet(4, 5) = Color.FromArgb(&H99, &HCC, &HFF)
        arrayColorSet(4, 6) = Color.FromArgb(&HCC, &H99, &HFF)
        arrayColorSet(4, 7) = Color.FromArgb(&HFF, &HFF, &HFF)
        '-------------------------------------------------------------------------------------------
        'コントロールの追加
        '-------------------------------------------------------------------------------------------
        pbxCellColor.Tag = "Back"
        pbxCharacterColor.Tag = "Fore"
        pbxLineColor.Tag = "Line"
        ' The form opens in cell-fill mode, so swatch clicks first feed pbxSelectedColorCell.
        m_pbxSelected = Me.pbxCellColor
        m_pbxCurrntColor = Me.pbxSelectedColorCell
        ' Only the font and border mode panels are reset to their parent's color here; the
        ' cell-fill panel keeps its own color.
        pnlCharacterColor.BackColor = pnlCharacterColor.Parent.BackColor
        pnlLineColor.BackColor = pnlLineColor.Parent.BackColor

        m_lstPalette = New List(Of PictureBox)
        ' Lays out a 9-row by 8-column grid: rows 0 to 4 are base colors, row 5 holds the tools,
        ' rows 6 and 7 form the 16-slot palette and row 8 the depth swatch. Each cell sits at left
        ' 2 + 22 * j and top pnlCellColor.Bottom + 2 + 22 * i, for example i = 6, j = 3 gives left
        ' 68 and top pnlCellColor.Bottom + 134.
        For i As Integer = 0 To 8
            For j As Integer = 0 To 7
                Dim pbx As PictureBox
                Select Case i
                    Case 0 To 4
                        pbx = BuildColorBox(i, j, arrayColorSet(i, j), "BaseColor")
                        If i = 0 AndAlso j = 0 Then
                            ' The top-left base color doubles as the default font color used by
                            ' the "Unavailable" swatch.
                            m_colorDefaultCharacter = arrayColorSet(i, j)
                        End If
                    Case 5
                        Select Case j
                            Case 0  'スポイト
                                ' The eyedropper swatch starts white and only changes when
                                ' pbxSpuit_Click samples the active cell.
                                m_pbxSupit = BuildColorBox(i, j, Color.White, "Spuit")
                            Case 1  'スポイト
                                ' Designer-made buttons are placed with the same 22-pixel pitch as
                                ' BuildColorBox's 20-pixel frame plus 2-pixel gap, but they get no
                                ' frame label or swatch handlers.
                                pbxSpuit.Left = 2 + 22 * j
                                pbxSpuit.Top = pnlCellColor.Bottom + 2 + 22 * i
                            Case 2  '選択色セルに登録されている色を抽出
                                pbxExtractColors.Left = 2 + 22 * j
                                pbxExtractColors.Top = pnlCellColor.Bottom + 2 + 22 * i
                            Case 4  'カラーセットロード
                                pbxLoadColorSet.Left = 2 + 22 * j
                                pbxLoadColorSet.Top = pnlCellColor.Bottom + 2 + 22 * i
                            Case 5  'カラーセットセーブ
                                pbxSaveColorSet.Left = 2 + 22 * j
                                pbxSaveColorSet.Top = pnlCellColor.Bottom + 2 + 22 * i
                            Case 7  '使用不可
                                ' This overload moves the existing pbxUnavailable into a new frame
                                ' and tags it; its color is left as it was and the return value is
                                ' not needed.
                                BuildColorBox(i, j, pbxUnavailable, "Unavailable")
                        End Select
                    Case 6 To 7
                        ' Row 6 is added before row 7, left to right, so list index 0 to 15
                        ' follows reading order; extract, load and save all rely on this index
                        ' order.
                        pbx = BuildColorBox(i, j, Color.White, "Palette")
                        m_lstPalette.Add(pbx)
                    Case 8
                        If j = 0 Then
                            ' Only column 0 of row 8 gets a swatch, and m_pbxDepth must exist
                            ' before the trackbar is positioned next to it below.
                            m_pbxDepth = BuildColorBox(i, j, Color.White, "Depth")
                        End If
                End Select
            Next j
        Next i

        ' The trackbar is placed against the right edge of the depth swatch's frame label (its
        ' Parent), not the 16-pixel swatch itself.
        trkbDepth.Left = m_pbxDepth.Parent.Right + 2
        trkbDepth.Top = m_pbxDepth.Parent.Top
        lblTrkbValue.Left = trkbDepth.Right + 2
        lblTrkbValue.Top = trkbDepth.Top
        ' The label shows trkbDepth.Value - 16 elsewhere, so 0 here corresponds to the trackbar
        ' midpoint 16; the integer is converted to text implicitly.
        lblTrkbValue.Text = 0

        ' All six border selectors start as "no line" before the form is shown.
        InitRuleLines()
        Me.TopMost = True
    End Sub
    Private Sub frmColorPalette_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        ' Gives the form focus when the pointer enters its own surface; child controls raise their
        ' own MouseEnter instead.
        Me.Focus()
    End Sub
    Private Function BuildColorBox(ByVal i As Integer, ByVal j As Integer, ByVal cl As Color, ByVal sKind As String) As PictureBox
        ' The 20x20 label is a frame on pnlBase whose 2-pixel margin shows around the 16x16 swatch
        ' inside it.
        Dim lblForm As New Label()
        lblForm.Width = 20
        lblForm.Height = 20
        lblForm.Left = 2 + (lblForm.Width + 2) * j
        lblForm.Top = pnlCellColor.Bottom + 2 + (lblForm.Height + 2) * i
        lblForm.BackColor = pnlBase.BackColor
        pnlBase.Controls.Add(lblForm)

        Dim pbxColor As New PictureBox()
        lblForm.Controls.Add(pbxColor)
        pbxColor.Width = 16
        pbxColor.Height = 16
        pbxColor.Left = 2
        pbxColor.Top = 2
        pbxColor.BackColor = cl
        ' sKind is what ColorBox_MouseUp switches on: "BaseColor", "Spuit", "Palette", "Depth" or
        ' "Unavailable".
        pbxColor.Tag = sKind
        ' Both handlers are needed: MouseDown records whether the right button was used, and
        ' MouseUp does the work.
        AddHandler pbxColor.MouseDown, AddressOf ColorBox_MouseDown
        AddHandler pbxColor.MouseUp, AddressOf ColorBox_MouseUp

        Return pbxColor
    End Function
    ''' <summary>
    ''' Same frame and handlers as the color overload, but it adopts an existing picture box,
    ''' reparenting it into the new frame and keeping its own BackColor.
    ''' </summary>
    Private Function BuildColorBox(ByVal i As Integer, ByVal j As Integer, ByVal pbx As PictureBox, ByVal sKind As String) As PictureBox
        Dim lblForm As New Label()
        lblForm.Width = 20
        lblForm.Height = 20
        lblForm.Left = 2 + (lblForm.Width + 2) * j
        lblForm.Top = pnlCellColor.Bottom + 2 + (lblForm.Height + 2) * i
        lblForm.BackColor = pnlBase.BackColor
        pnlBase.Controls.Add(lblForm)

        lblForm.Controls.Add(pbx)
        pbx.Width = 16
        pbx.Height = 16
        pbx.Left = 2
        pbx.Top = 2
        pbx.Tag = sKind
        AddHandler pbx.MouseDown, AddressOf ColorBox_MouseDown
        AddHandler pbx.MouseUp, AddressOf ColorBox_MouseUp

        Return pbx
    End Function
    '-----------------------------------------------------------------------------------------------
    '線の初期化
    '-----------------------------------------------------------------------------------------------
    Private Sub InitRuleLines()
        ' For each selector, Tag False means "remove this border" and Tag True means "draw it in
        ' this label's BackColor"; pbxDrawLine_Click reads exactly this pair.
        lblLineSelectLeft.Tag = False
        lblLineSelectLeft.BackColor = Color.White
        lblLineSelectTop.Tag = False
        lblLineSelectTop.BackColor = Color.White
        lblLineSelectRight.Tag = False
        lblLineSelectRight.BackColor = Color.White
        lblLineSelectBottom.Tag = False
        lblLineSelectBottom.BackColor = Color.White
        lblLineSelectCenterV.Tag = False
        lblLineSelectCenterV.BackColor = Color.White
        lblLineSelectCenterH.Tag = False
        lblLineSelectCenterH.BackColor = Color.White
    End Sub
    '-----------------------------------------------------------------------------------------------
    '選択色を選択中のセルへ適用するイベント
    '-----------------------------------------------------------------------------------------------
    Private Sub pbxSelectedColorCell_Click(ByVal sender As System.Object, ByVal e As system.EventArgs) Handles pbxSelectedColorCell.Click
        ' Writes the current cell color to the fill of the whole Excel selection; CType raises an
        ' exception when the selection is not a Range.
        CType(Globals.ThisAddIn.Application.Selection, Excel.Range).Interior.Color = Me.pbxSelectedColorCell.BackColor
    End Sub
    '-----------------------------------------------------------------------------------------------
    '選択色を選択セルに適用イベント
    '-----------------------------------------------------------------------------------------------
    Private Sub pbxSelectedColorCharacter_Click(ByVal sender As System.Object, ByVal e As system.EventArgs) Handles pbxSelectedColorCharacter.Click
        ' Same as the cell click but for Font.Color, using the font mode's current color box.
        CType(Globals.ThisAddIn.Application.Selection, Excel.Range).Font.Color = Me.pbxSelectedColorCharacter.BackColor
    End Sub
    '-----------------------------------------------------------------------------------------------
    '適用対象モード変更イベント
    '-----------------------------------------------------------------------------------------------
    Private Sub pbxMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxCharacterColor.Click, pbxCellColor.Click, pbxLineColor.Click
        ' Clicking the mode already selected does nothing; otherwise the old frame takes its
        ' grandparent's color, the new one turns red, and m_pbxCurrntColor is switched to that
        ' mode's color box.
        Dim pbx As PictureBox = CType(sender, PictureBox)
        If Not m_pbxSelected Is pbx Then
            m_pbxSelected.Parent.BackColor = m_pbxSelected.Parent.Parent.BackColor
            m_pbxSelected = pbx
            m_pbxSelected.Parent.BackColor = Color.Red

            Select Case m_pbxSelected.Tag
                Case "Back"
                    m_pbxCurrntColor = Me.pbxSelectedColorCell
                Case "Fore"
                    m_pbxCurrntColor = Me.pbxSelectedColorCharacter
                Case "Line"
                    m_pbxCurrntColor = Me.pbxSelectedColorLine
                    ' Border mode also switches TabControl1 to its first tab.
                    Me.TabControl1.SelectedIndex = 0
            End Select
        End If
    End Sub
    '-----------------------------------------------------------------------------------------------
    '各カラーボタン　マウスボタンアップイベント
    '-----------------------------------------------------------------------------------------------
    Private Sub ColorBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        '右クリックのとき
        m_bMouseRightClick = False
        ' The flag is cleared first, so a left press after an earlier right press is not treated
        ' as a right click.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            m_bMouseRightClick = True
        End If
    End Sub
    Private Sub ColorBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The flag is read and reset before the dispatch, so one right-button press affects only
        ' this release.
        Dim bMouseRightClick As Boolean = m_bMouseRightClick
        m_bMouseRightClick = False

        Dim pbx As PictureBox = CType(sender, PictureBox)
        ' TryCast yields Nothing when the selection is not a range; only the apply branches use
        ' excell.
        Dim excell As Excel.Range = TryCast(Globals.ThisAddIn.Application.Selection, Excel.Range)
        Select Case CType(pbx.Tag, String)
            ' A base color always becomes the current color, but it is written to Excel only with
            ' Ctrl held or on right-click; in border mode nothing is written and the color waits
            ' in the current box for lblLineSelect.
            Case "BaseColor"
                'カレントカラーへセット
                m_pbxCurrntColor.BackColor = pbx.BackColor
                If ((Control.ModifierKeys And Keys.Control) = Keys.Control OrElse bMouseRightClick = True) Then
                    Select Case m_pbxSelected.Tag
                        Case "Back" '’背景色（Interior.Color)
                            excell.Interior.Color = m_pbxCurrntColor.BackColor
                        Case "Fore"
                            excell.Font.Color = m_pbxCurrntColor.BackColor
                        Case "Line"
                    End Select
                End If
            ' Works without modifiers and leaves the current color box alone: fill mode clears the
            ' fill through ColorIndex None, font mode restores the default color, border mode does
            ' nothing.
            Case "Unavailable"
                '本モードはCtrlキーとの複合を使用しません
                Select Case m_pbxSelected.Tag
                    Case "Back" '’背景色（Interior.Color)
                        excell.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
                    Case "Fore"
                        excell.Font.Color = m_colorDefaultCharacter
                    Case "Line"
                End Select
            ' The eyedropper swatch follows the base color rules, using whatever pbxSpuit_Click
            ' last sampled.
            Case "Spuit"
                'スポイト

                'カレントカラーへセット
                m_pbxCurrntColor.BackColor = pbx.BackColor
                If ((Control.ModifierKeys And Keys.Control) = Keys.Control OrElse bMouseRightClick = True) Then
                    Select Case m_pbxSelected.Tag
                        Case "Back" '’背景色（Interior.Color)
                            excell.Interior.Color = m_pbxCurrntColor.BackColor
                        Case "Fore"
                            excell.Font.Color = m_pbxCurrntColor.BackColor
                        Case "Line"
                    End Select
                End If
            Case "Palette"
                ' Shift+click stores the current color in this slot unless some slot already holds
                ' it. Example: current color red and slot 3 already red, so nothing changes even
                ' when clicking slot 5. Matching uses Color's equality operator.
                If ((Control.ModifierKeys And Keys.Shift) = Keys.Shift) Then
                    '既にパレットに存在するかを確認します
                    If Not IsExistInPalette(m_pbxCurrntColor.BackColor) Is Nothing Then
                        Return
                    End If
                    'カレントカラーをパレットに追加します
                    pbx.BackColor = m_pbxCurrntColor.BackColor
                Else
                    'カレントカラーへセット
                    m_pbxCurrntColor.BackColor = pbx.BackColor
                    If ((Control.ModifierKeys And Keys.Control) = Keys.Control OrElse bMouseRightClick = True) Then
                        Select Case m_pbxSelected.Tag
                            Case "Back" '’背景色（Interior.Color)
                                excell.Interior.Color = m_pbxCurrntColor.BackColor
                            Case "Fore"
                                excell.Font.Color = m_pbxCurrntColor.BackColor
                            Case "Line"
                        End Select
                    End If
                End If

            ' A plain click uses the depth swatch like any other color; Shift+click makes the
            ' current color the depth base instead.
            Case "Depth"
                'シフトキーが押されていた場合、現在のカレントカラーを基点色にセットします
                If ((Control.ModifierKeys And Keys.Shift) = Keys.Shift) Then
                    pbx.BackColor = m_pbxCurrntColor.BackColor
                    ' The base must be set before the trackbar is reset, because a changed Value
                    ' raises trkbDepth_ValueChanged, which recomputes m_pbxDepth from
                    ' m_colorDepthBase.
                    m_colorDepthBase = pbx.BackColor

                    '基点色を設定します
                    trkbDepth.Value = 16
                    lblTrkbValue.Text = trkbDepth.Value - 16
                    m_colorDepthBase = m_pbxDepth.BackColor
                Else
                    'カレントカラーへセット
                    m_pbxCurrntColor.BackColor = pbx.BackColor
                    If ((Control.ModifierKeys And Keys.Control) = Keys.Control OrElse bMouseRightClick) Then
                        Select Case m_pbxSelected.Tag
                            Case "Back"
                                excell.Interior.Color = m_pbxCurrntColor.BackColor
                            Case "Fore"
                                excell.Font.Color = m_pbxCurrntColor.BackColor
                            Case "Line"
                        End Select
                    End If
                End If
        End Select
    End Sub
    '-----------------------------------------------------------------------------------------------
    'スポイト
    '-----------------------------------------------------------------------------------------------
    Private Sub pbxSpuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxSpuit.Click
        'アクティブセルの色を読み込む
        Dim r As Excel.Range = Globals.ThisAddIn.Application.ActiveCell

        ' Samples only the active cell, not the whole selection, into the eyedropper swatch; the
        ' current color changes only when that swatch is clicked.
        m_pbxSupit.BackColor = ExcelColorToVBColor(CType(r.Interior.Color, Integer))
    End Sub
    '-----------------------------------------------------------------------------------------------
    'スポイト　カラー抽出
    '-----------------------------------------------------------------------------------------------
    Private Sub pbxExtractColors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxExtractColors.Click
        ' Every palette slot is whitened first, then the selection's distinct fill colors fill the
        ' slots in cell order, followed by distinct font colors. Example: A1 red fill with black
        ' font and A2 red fill with blue font give slots red, black, blue.
        For Each pbx As PictureBox In m_lstPalette
            pbx.BackColor = Color.White
        Next pbx
        '選択中のセルの色を抽出します
        Dim excell As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        Dim clBack As Color
        Dim clFore As Color
        ' idx is shared by both loops, so font colors continue after the last fill color, and a
        ' color already in any slot is skipped.
        Dim idx As Integer = 0
        For Each cl As Excel.Range In excell
            'background color
            clBack = ExcelColorToVBColor(CType(cl.Interior.Color, Integer))
            If Not IsExistInPalette(clBack) Is Nothing Then
                GoTo NEXT_EXTRACT_BACK
            End If
            idx = idx + 1
            ' Once all 16 slots are used, the loop exits; the font loop then stops on its first
            ' new color for the same reason.
            If idx > m_lstPalette.Count Then
                Exit For
            End If
            m_lstPalette(idx - 1).BackColor = clBack
NEXT_EXTRACT_BACK:
        Next cl
        For Each cl As Excel.Range In excell
            'fore ground color
            clFore = ExcelColorToVBColor(CType(cl.Font.Color, Integer))
            If Not IsExistInPalette(clFore) Is Nothing Then
                GoTo NEXT_EXTRACT_FORE
            End If
            idx = idx + 1
            If idx > m_lstPalette.Count Then
                Exit For
            End If
            m_lstPalette(idx - 1).BackColor = clFore
NEXT_EXTRACT_FORE:
        Next cl

    End Sub
    '-----------------------------------------------------------------------------------------------
    'カラーセットのロード
    '-----------------------------------------------------------------------------------------------
    Private Sub pbxLoadColorSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxLoadColorSet.Click
        ' A .wcs file is picked and its child elements' R, G and B attributes are read in order
        ' into the palette slots.
        Dim dialog As OpenFileDialog = New OpenFileDialog

        dialog.Filter = "wcsファイル(*.wcs)|*.wcs"
        dialog.Title = "開くファイルを選択してください"
        dialog.RestoreDirectory = True

        'OK ボタンが押されたとき
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The palette is cleared before the load result is known, so after a failed load it
            ' stays all white.
            For Each p As PictureBox In m_lstPalette
                p.BackColor = Color.White
            Next p


            Dim xmlColorSet As evnobex.fendaNix = New evnobex.fendaNix
            xmlColorSet.Load(dialog.FileName)

            ' A non-zero Result.Code is treated as failure, and only the first error message is
            ' shown.
            If xmlColorSet.Result.Code <> 0 Then
                MsgBox(xmlColorSet.Result.ErrorMessages(0), MsgBoxStyle.Critical, "カラーセット読込")
                Return
            End If

            Dim nIdx As Integer = 0
            For Each clElement As Xml.XmlElement In xmlColorSet.ElementRoot.ChildNodes
                ' The attribute text is converted to Byte implicitly, so a missing, non-numeric or
                ' out-of-range value raises an exception here.
                Dim colorR As Byte = clElement.GetAttribute("R")
                Dim colorG As Byte = clElement.GetAttribute("G")
                Dim colorB As Byte = clElement.GetAttribute("B")
                m_lstPalette(nIdx).BackColor = Color.FromArgb(colorR, colorG, colorB)

                nIdx = nIdx + 1
                ' At most 16 elements are read; if there are fewer, the remaining slots stay
                ' white.
                If nIdx >= m_lstPalette.Count Then
                    Exit For
                End If
            Next clElement
        End If
    End Sub
    '-----------------------------------------------------------------------------------------------
    '保存
    '-----------------------------------------------------------------------------------------------
    Private Sub pbxSaveColorSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxSaveColorSet.Click
        ' Writes one "Color" element per palette slot, in list order, so a later load refills the
        ' slots in the same positions.
        Dim dialog As SaveFileDialog = New SaveFileDialog

        dialog.Filter = "wcsファイル(*.wcs)|*.wcs"
        dialog.Title = "ファイルとして保存"
        dialog.RestoreDirectory = True

        'OK ボタンが押されたとき
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim xml As evnobex.fendaNix = New evnobex.fendaNix
            For Each p As PictureBox In m_lstPalette
                ' Each element is created just before its R, G and B attributes are added, three
                ' per slot.
                xml.CreateElement(xml.ElementRoot, "Color")
                xml.AddAttribute("R", p.BackColor.R)
                xml.AddAttribute("G", p.BackColor.G)
                xml.AddAttribute("B", p.BackColor.B)
            Next p
            ' Only the write to disk is guarded; a failure is reported in a message box and the
            ' palette is unchanged.
            Try
                xml.Save(dialog.FileName)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "カラーセット保存")
            End Try
        End If
    End Sub
    '-----------------------------------------------------------------------------------------------
    'パレット存在チェック
    '-----------------------------------------------------------------------------------------------
    Private Function IsExistInPalette(ByVal clTarget As Color) As PictureBox
        For Each pbx As PictureBox In m_lstPalette
            If pbx.BackColor = clTarget Then
                Return pbx
            End If
        Next pbx
        Return Nothing
    End Function
    ''' <summary>
    ''' Splits Excel's packed integer into channels. Example: 33023 Mod 256 = 255 for red, 33023 \
    ''' 256 = 128, and 128 Mod 256 = 128 for green, with 0 left for blue, giving (255, 128, 0).
    ''' </summary>
    Private Function ExcelColorToVBColor(ByVal nExcelColor As Integer) As Color
        '色の計算式
        '{Z}×65536+{Y}×256+{X}
        '{Z}：青色を示す（0～255）
        '{Y}：緑色を示す（0～255）
        '{X}：赤色を示す（0～255）

        '赤
        Dim nR As Integer = nExcelColor Mod 256
        nExcelColor = nExcelColor \ 256
        '緑
        Dim nG As Integer = nExcelColor Mod 256
        nExcelColor = nExcelColor \ 256
        '青
        Dim nB As Integer = nExcelColor

        Return((Color.FromArgb(nR, nG, nB)))
    End Function
    ''' <summary>
    ''' Adds (Value - 16) * 16 to every channel of the base color and clamps each to 0 to 255.
    ''' Example: base (100, 150, 240) at Value 18 adds 32, giving (132, 182, 255). The Nothing check
    ''' covers ValueChanged firing before Load has built the depth swatch.
    ''' </summary>
    Private Sub trkbDepth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkbDepth.ValueChanged
        If Not m_pbxDepth Is Nothing Then
            Dim nChangeValue As Integer = (trkbDepth.Value - 16) * 16
            Dim nR As Integer = m_colorDepthBase.R + nChangeValue
            If nR > 255 Then
                nR = 255
            End If
            If nR < 0 Then
                nR = 0
            End If
            Dim nG As Integer = m_colorDepthBase.G + nChangeValue
            If nG > 255 Then
                nG = 255
            End If
            If nG < 0 Then
                nG = 0
            End If
            Dim nB As Integer = m_colorDepthBase.B + nChangeValue
            If nB > 255 Then
                nB = 255
            End If
            If nB < 0 Then
                nB = 0
            End If
            m_pbxDepth.BackColor = Color.FromArgb(nR, nG, nB)
            ' Shows the signed step from the midpoint, for example 18 shows 2.
            lblTrkbValue.Text = Me.trkbDepth.Value - 16
        End If
    End Sub

    ''' <summary>
    ''' Clicking a border selector either clears it (white, Tag False) when "no color" is checked,
    ''' or paints it with the current color box's color and marks it to be drawn.
    ''' </summary>
    Private Sub lblLineSelect(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblLineSelectTop.Click, lblLineSelectBottom.Click, lblLineSelectCenterH.Click, lblLineSelectCenterV.Click, lblLineSelectLeft.Click, lblLineSelectRight.Click
        Dim lbl As Label = CType(sender, Label)
        If cbxLineNoColor.Checked Then
            lbl.BackColor = Color.White
            lbl.Tag = False
        Else
            lbl.BackColor = Me.m_pbxCurrntColor.BackColor
            lbl.Tag = True
        End If
    End Sub

    Private Sub pbxDrawLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxDrawLine.Click
        ' Draws the four outer edges of the selection and then the inner grid lines, each either
        ' colored from its selector or removed.
        Dim aSheet As Excel.Worksheet = CType(Globals.ThisAddIn.Application.ActiveSheet, Excel.Worksheet)

        Dim rSelected As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        '囲み罫線
        With rSelected
            ' Tag holds a Boolean set by InitRuleLines or lblLineSelect, so True here means "draw
            ' in this label's color".
            If lblLineSelectLeft.Tag = True Then
                .Borders(Excel.XlBordersIndex.xlEdgeLeft).Color = lblLineSelectLeft.BackColor
            Else
                .Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlLineStyleNone
            End If
            If lblLineSelectTop.Tag = True Then
                .Borders(Excel.XlBordersIndex.xlEdgeTop).Color = lblLineSelectTop.BackColor
            Else
                .Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlLineStyleNone
            End If
            If lblLineSelectRight.Tag = True Then
                .Borders(Excel.XlBordersIndex.xlEdgeRight).Color = lblLineSelectRight.BackColor
            Else
                .Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlLineStyleNone
            End If
            If lblLineSelectBottom.Tag = True Then
                .Borders(Excel.XlBordersIndex.xlEdgeBottom).Color = lblLineSelectBottom.BackColor
            Else
                .Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlLineStyleNone
            End If
        End With
        ' Inner verticals use the right edge of columns 1 to nCols - 1, and inner horizontals the
        ' bottom edge of rows 1 to nRows - 1. Example: a 3-row by 4-column selection gets 3
        ' vertical and 2 horizontal inner lines; a single row or column gets none in that
        ' direction.
        Dim nRows As Integer = rSelected.Rows.Count
        Dim nCols As Integer = rSelected.Columns.Count
        If nCols > 1 Then
            For i As Integer = 1 To nCols - 1
                ' rSelected(row, col) indexes relative to the selection's top-left cell, so r
                ' spans column i from the first to the last selected row.
                Dim r1 As Excel.Range = aSheet.Range(rSelected(1, i), rSelected(1, i))
                Dim r2 As Excel.Range = aSheet.Range(rSelected(rSelected.Rows.Count, i), rSelected(rSelected.Rows.Count, i))
                Dim r As Excel.Range = aSheet.Range(r1, r2)

                'ルールラインを作成します
                If lblLineSelectCenterV.Tag = True Then
                    r.Borders(Excel.XlBordersIndex.xlEdgeRight).Color = lblLineSelectCenterV.BackColor
                Else
                    r.Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                End If

                r = Nothing
            Next i
        End If
        If nRows > 1 Then
            For i As Integer = 1 To nRows - 1
                ' Same build as the column loop, but r spans row i across all selected columns,
                ' and its bottom edge is the line between row i and row i + 1.
                Dim r1 As Excel.Range = aSheet.Range(rSelected(i, 1), rSelected(i, 1))
                Dim r2 As Excel.Range = aSheet.Range(rSelected(i, rSelected.Columns.Count), rSelected(i, rSelected.Columns.Count))
                Dim r As Excel.Range = aSheet.Range(r1, r2)

                'ルールラインを作成します
                If lblLineSelectCenterH.Tag = True Then
                    r.Borders(Excel.XlBordersIndex.xlEdgeBottom).Color = lblLineSelectCenterH.BackColor
                Else
                    r.Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                End If

                r = Nothing
            Next i
        End If
    End Sub

    Private Sub pbxAllLineNoColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxAllLineNoColor.Click
        ' Resets all six selectors to "no line"; cells in Excel are not touched until pbxDrawLine
        ' is clicked.
        InitRuleLines()
    End Sub

    ''' <summary>
    ''' Fills every nSpan-th row of the selection, starting at row nStart relative to the selection,
    ''' across all its columns with the current cell color. Example: start 2, span 3 on a 10-row
    ''' selection fills rows 2, 5 and 8.
    ''' </summary>
    Private Sub pbxIntermittentPaint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbxIntermittentPaint.Click
        Dim aSheet As Excel.Worksheet = CType(Globals.ThisAddIn.Application.ActiveSheet, Excel.Worksheet)

        Dim rSelected As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)

        Dim nStart As Integer = Convert.ToInt32(Me.nudIntermittentFrom.Value)
        Dim nSpan As Integer = Convert.ToInt32(Me.nudIntermittentSpan.Value)
        For i As Integer = nStart To rSelected.Rows.Count Step nSpan
            Dim r1 As Excel.Range = aSheet.Range(rSelected(i, 1), rSelected(i, 1))
            Dim r2 As Excel.Range = aSheet.Range(rSelected(i, rSelected.Columns.Count), rSelected(i, rSelected.Columns.Count))
            Dim r As Excel.Range = aSheet.Range(r1, r2)

            ' Uses the cell mode's color box whatever mode is selected, so the stripe color is the
            ' last fill color chosen.
            r.Interior.Color = Me.pbxSelectedColorCell.BackColor

            r = Nothing
        Next i

    End Sub
End Class
