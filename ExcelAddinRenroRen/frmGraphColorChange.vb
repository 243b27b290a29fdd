' Provides a small floating palette window for recolouring cell fills in the active Excel sheet.
' Load builds three grids of swatches: theme colours, classic colours, and colours taken from the
' selection. Each swatch is a 16-pixel PictureBox laid over an 18-pixel frame PictureBox that the
' swatch's Tag links to, and the frame turns red to mark the current pick. A left click on a
' swatch sets the source colour and any other button sets the destination, while the transparency
' picture sets either side to no fill instead. The change button scans the block from A1 to the
' first bordered column and row and replaces source fills with the destination, and the extract
' button fills the third grid with the distinct fill colours of the current selection.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class frmGraphColorChange
    ''' <summary>
    ''' Pairs a swatch PictureBox with the RGB it shows. The swatch's Tag must already hold a
    ''' cBackColorLink before SetColor runs, because SetColor casts that Tag to reach the frame;
    ''' Load sets the Tag right after creating each swatch and calls SetColor only after its loops.
    ''' </summary>
    Private Class cExcelColor
        Private m_pbxColor As PictureBox   '色ラベル
        ''' <summary>
        ''' Channel values from 0 to 255. IsExistInExtentColor rebuilds a colour from these fields,
        ''' so SetExtent writes them as well as the picture's BackColor.
        ''' </summary>
        Private m_nR As Integer
        Private m_nG As Integer
        Private m_nB As Integer
        Public Sub New(ByVal pbx As PictureBox)
            m_pbxColor = pbx
            m_nR = 0
            m_nG = 0
            m_nB = 0
        End Sub
        Public Property ColorLabel() As PictureBox
            Get
                Return m_pbxColor
            End Get
            Set(ByVal Value As PictureBox)
                m_pbxColor = Value
            End Set
        End Property

        Public Property nR() As Integer
            Get
                Return m_nR
            End Get
            Set(ByVal Value As Integer)
                m_nR = Value
            End Set
        End Property

        Public Property nG() As Integer
            Get
                Return m_nG
            End Get
            Set(ByVal Value As Integer)
                m_nG = Value
            End Set
        End Property

        Public Property nB() As Integer
            Get
                Return m_nB
            End Get
            Set(ByVal Value As Integer)
                m_nB = Value
            End Set
        End Property

        ''' <summary>
        ''' Stores the channels, paints the swatch, and paints its linked frame the same colour so
        ''' the frame shows no visible border until it is marked. Color.FromArgb throws if any value
        ''' is outside 0 to 255.
        ''' </summary>
        Public Sub SetColor(ByVal nR0 As Integer, ByVal nG0 As Integer, ByVal nB0 As Integer)
            m_nR = nR0
            m_nG = nG0
            m_nB = nB0
            Me.m_pbxColor.BackColor = System.Drawing.Color.FromArgb(m_nR, m_nG, m_nB)
            CType(Me.m_pbxColor.Tag, cBackColorLink).pbxBack.BackColor = Me.m_pbxColor.BackColor
        End Sub
    End Class

    ''' <summary>
    ''' バックラベルのリンク
    ''' </summary>
    ''' <remarks>基本はForeground用のラベルを主体とし、それに関連づける、背景用のラベルのリンク</remarks>
    Private Class cBackColorLink
        Private m_bNothing As Boolean '白で良い場合True
        Private m_pbxBack As PictureBox   '背景色ラベル

        ''' <summary>
        ''' One link is created per swatch in Load and stored in the swatch's Tag; the form reaches
        ''' each frame only through this link.
        ''' </summary>
        Public Sub New(ByVal pbxBack As PictureBox, ByVal bNothing As Boolean)
            m_pbxBack = pbxBack
            m_bNothing = bNothing
        End Sub
        ''' <summary>
        ''' ColorLabel_MouseDown ignores clicks while this is True. SetExtent sets it True on every
        ''' extracted slot and back to False on each slot it fills.
        ''' </summary>
        Public Property bNothing() As Boolean
            Get
                Return m_bNothing
            End Get
            Set(ByVal Value As Boolean)
                m_bNothing = Value
            End Set
        End Property

        Public Property pbxBack() As PictureBox
            Get
                Return m_pbxBack
            End Get
            Set(ByVal Value As PictureBox)
                m_pbxBack = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Theme palette, indexed (row, column); Load fills rows 0 to 5 and columns 0 to 9.
    ''' </summary>
    Private m_arrColor(6, 10) As cExcelColor
    ''' <summary>
    ''' Classic palette, indexed (row, column); Load fills rows 0 to 4 and columns 0 to 7.
    ''' </summary>
    Private m_arrClassicColor(5, 8) As cExcelColor
    ''' <summary>
    ''' Swatch whose frame is currently red. ColorLabel_MouseDown restores that frame before moving
    ''' the mark, and colorSelected reads this swatch's colour.
    ''' </summary>
    Private m_pbxSelectedColor As PictureBox
    ''' <summary>
    ''' Extracted-colour palette with the same shape as m_arrColor; SetExtent fills its slots row by
    ''' row.
    ''' </summary>
    Private m_arrColorExtent(6, 10) As cExcelColor

    ''' <summary>
    ''' Pointer position within the form at the last left press, used by MouseMove to drag the
    ''' window.
    ''' </summary>
    Private m_ptMouse As Point

    Private Sub frmGraphColorChange_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both sides start as solid black, which matches the black swatch preselected further
        ' down.
        m_bSrcTransParent = False
        m_bDstTransParent = False
        '先にラベルを追加
        pbxSrc.BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        pbxDst.BackColor = System.Drawing.Color.Black
        Dim pbxPallet As PictureBox
        Dim pbxBack As PictureBox
        Dim cl As cExcelColor
        Dim backLink As cBackColorLink
        ' Each cell gets an 18-pixel frame at I*18+3 and a 16-pixel swatch at I*18+4, so one pixel
        ' of frame shows on every side. For column 2, row 1 the frame sits at (39, 21) and the
        ' swatch at (40, 22).
        For I As Integer = 0 To 9
            For J As Integer = 0 To 5
                pbxPallet = New PictureBox()
                pbxPallet.Width = 18
                pbxPallet.Height = 18
                pbxPallet.Left = I * 18 + 3
                pbxPallet.Top = J * 18 + 3
                pbxPallet.BackColor = System.Drawing.Color.White
                tpColor.Controls.Add(pbxPallet)
                pbxBack = New PictureBox()
                pbxBack.Width = 16
                pbxBack.Height = 16
                pbxBack.Left = I * 18 + 4
                pbxBack.Top = J * 18 + 4
                pbxBack.BackColor = System.Drawing.Color.Black
                tpColor.Controls.Add(pbxBack)
                ' The grid stores the swatch rather than the frame. The swatch carries the link in
                ' its Tag and is brought to the front so it receives the clicks.
                cl = New cExcelColor(pbxBack)
                m_arrColor(J, I) = cl
                backLink = New cBackColorLink(pbxPallet, False)
                pbxBack.Tag = backLink
                pbxBack.BringToFront()
                AddHandler pbxBack.Click, AddressOf ColorLabel_MouseDown
            Next J
        Next I

        ' Column 0 runs from white down to mid grey, and column 1 starts at black. Columns 3 to 9
        ' hold a base colour in row 0, three lighter tints in rows 1 to 3 and two darker shades in
        ' rows 4 and 5.
        m_arrColor(0, 0).SetColor(255, 255, 255)
        m_arrColor(1, 0).SetColor(242, 242, 242)
        m_arrColor(2, 0).SetColor(217, 217, 217)
        m_arrColor(3, 0).SetColor(191, 191, 191)
        m_arrColor(4, 0).SetColor(166, 166, 166)
        m_arrColor(5, 0).SetColor(128, 128, 128)

        m_arrColor(0, 1).SetColor(0, 0, 0)
        m_arrColor(1, 1).SetColor(128, 128, 128)
        m_arrColor(2, 1).SetColor(89, 89, 89)
        m_arrColor(3, 1).SetColor(64, 64, 64)
        m_arrColor(4, 1).SetColor(38, 38, 38)
        m_arrColor(5, 1).SetColor(13, 13, 13)

        m_arrColor(0, 2).SetColor(231, 230, 230)
        m_arrColor(1, 2).SetColor(208, 206, 206)
        m_arrColor(2, 2).SetColor(174, 170, 170)
        m_arrColor(3, 2).SetColor(117, 113, 113)
        m_arrColor(4, 2).SetColor(58, 56, 56)
        m_arrColor(5, 2).SetColor(22, 22, 22)

        m_arrColor(0, 3).SetColor(68, 84, 106)
        m_arrColor(1, 3).SetColor(214, 220, 228)
        m_arrColor(2, 3).SetColor(172, 185, 202)
        m_arrColor(3, 3).SetColor(132, 151, 176)
        m_arrColor(4, 3).SetColor(51, 63, 79)
        m_arrColor(5, 3).SetColor(34, 43, 53)

        m_arrColor(0, 4).SetColor(68, 114, 196)
        m_arrColor(1, 4).SetColor(217, 225, 242)
        m_arrColor(2, 4).SetColor(180, 198, 231)
        m_arrColor(3, 4).SetColor(142, 169, 219)
        m_arrColor(4, 4).SetColor(48, 84, 150)
        m_arrColor(5, 4).SetColor(32, 55, 100)

        m_arrColor(0, 5).SetColor(237, 125, 49)
        m_arrColor(1, 5).SetColor(252, 228, 214)
        m_arrColor(2, 5).SetColor(248, 203, 173)
        m_arrColor(3, 5).SetColor(244, 176, 132)
        m_arrColor(4, 5).SetColor(198, 89, 17)
        m_arrColor(5, 5).SetColor(131, 60, 12)

        m_arrColor(0, 6).SetColor(165, 165, 165)
        m_arrColor(1, 6).SetColor(237, 237, 237)
        m_arrColor(2, 6).SetColor(219, 219, 219)
        m_arrColor(3, 6).SetColor(201, 201, 201)
        m_arrColor(4, 6).SetColor(123, 123, 123)
        m_arrColor(5, 6).SetColor(82, 82, 82)

        m_arrColor(0, 7).SetColor(255, 192, 0)
        m_arrColor(1, 7).SetColor(255, 242, 204)
        m_arrColor(2, 7).SetColor(255, 230, 153)
        m_arrColor(3, 7).SetColor(255, 217, 102)
        m_arrColor(4, 7).SetColor(191, 143, 0)
        m_arrColor(5, 7).SetColor(128, 96, 0)

        m_arrColor(0, 8).SetColor(91, 155, 213)
        m_arrColor(1, 8).SetColor(221, 235, 247)
        m_arrColor(2, 8).SetColor(189, 215, 238)
        m_arrColor(3, 8).SetColor(155, 194, 230)
        m_arrColor(4, 8).SetColor(47, 117, 181)
        m_arrColor(5, 8).SetColor(31, 78, 120)

        m_arrColor(0, 9).SetColor(112, 173, 71)
        m_arrColor(1, 9).SetColor(226, 239, 218)
        m_arrColor(2, 9).SetColor(198, 224, 180)
        m_arrColor(3, 9).SetColor(169, 208, 142)
        m_arrColor(4, 9).SetColor(84, 130, 53)
        m_arrColor(5, 9).SetColor(55, 86, 35)

        ' The black swatch at row 0, column 1 starts selected, and its frame is painted red to
        ' show it.
        m_pbxSelectedColor = m_arrColor(0, 1).ColorLabel
        backLink = m_pbxSelectedColor.Tag
        pbxPallet = backLink.pbxBack
        pbxPallet.BackColor = System.Drawing.Color.Red

        '-------------------------------------------------------------------------------------------------
        '次に、Classicの定義
        For I As Integer = 0 To 7
            ' The 5 by 8 classic grid uses the same layout on its own tab page.
            For J As Integer = 0 To 4
                pbxPallet = New PictureBox()
                pbxPallet.Width = 18
                pbxPallet.Height = 18
                pbxPallet.Left = I * 18 + 3
                pbxPallet.Top = J * 18 + 3
                pbxPallet.BackColor = System.Drawing.Color.White
                tpClassicColor.Controls.Add(pbxPallet)
                pbxBack = New PictureBox()
                pbxBack.Width = 16
                pbxBack.Height = 16
                pbxBack.Left = I * 18 + 4
                pbxBack.Top = J * 18 + 4
                pbxBack.BackColor = System.Drawing.Color.Black
                tpClassicColor.Controls.Add(pbxBack)
                cl = New cExcelColor(pbxBack)
                m_arrClassicColor(J, I) = cl
                backLink = New cBackColorLink(pbxPallet, False)
                pbxBack.Tag = backLink
                pbxBack.BringToFront()
                AddHandler pbxBack.Click, AddressOf ColorLabel_MouseDown
            Next J
        Next I

        m_arrClassicColor(0, 0).SetColor(0, 0, 0)
        m_arrClassicColor(1, 0).SetColor(128, 0, 0)
        m_arrClassicColor(2, 0).SetColor(255, 0, 0)
        m_arrClassicColor(3, 0).SetColor(255, 0, 255)
        m_arrClassicColor(4, 0).SetColor(255, 153, 204)

        m_arrClassicColor(0, 1).SetColor(153, 51, 0)
        m_arrClassicColor(1, 1).SetColor(255, 102, 0)
        m_arrClassicColor(2, 1).SetColor(255, 153, 0)
        m_arrClassicColor(3, 1).SetColor(255, 204, 0)
        m_arrClassicColor(4, 1).SetColor(255, 204, 153)

        m_arrClassicColor(0, 2).SetColor(51, 51, 0)
        m_arrClassicColor(1, 2).SetColor(128, 128, 0)
        m_arrClassicColor(2, 2).SetColor(153, 204, 0)
        m_arrClassicColor(3, 2).SetColor(255, 255, 0)
        m_arrClassicColor(4, 2).SetColor(255, 255, 153)

        m_arrClassicColor(0, 3).SetColor(0, 51, 0)
        m_arrClassicColor(1, 3).SetColor(0, 128, 0)
        m_arrClassicColor(2, 3).SetColor(51, 153, 102)
        m_arrClassicColor(3, 3).SetColor(0, 255, 0)
        m_arrClassicColor(4, 3).SetColor(204, 255, 204)

        m_arrClassicColor(0, 4).SetColor(0, 51, 102)
        m_arrClassicColor(1, 4).SetColor(0, 128, 128)
        m_arrClassicColor(2, 4).SetColor(51, 204, 204)
        m_arrClassicColor(3, 4).SetColor(0, 255, 255)
        m_arrClassicColor(4, 4).SetColor(204, 255, 255)

        m_arrClassicColor(0, 5).SetColor(0, 0, 128)
        m_arrClassicColor(1, 5).SetColor(0, 0, 255)
        m_arrClassicColor(2, 5).SetColor(51, 102, 255)
        m_arrClassicColor(3, 5).SetColor(0, 204, 255)
        m_arrClassicColor(4, 5).SetColor(153, 204, 255)

        m_arrClassicColor(0, 6).SetColor(51, 51, 153)
        m_arrClassicColor(1, 6).SetColor(102, 102, 153)
        m_arrClassicColor(2, 6).SetColor(128, 0, 128)
        m_arrClassicColor(3, 6).SetColor(153, 51, 102)
        m_arrClassicColor(4, 6).SetColor(204, 153, 255)

        m_arrClassicColor(0, 7).SetColor(51, 51, 51)
        m_arrClassicColor(1, 7).SetColor(128, 128, 128)
        m_arrClassicColor(2, 7).SetColor(150, 150, 150)
        m_arrClassicColor(3, 7).SetColor(192, 192, 192)
        m_arrClassicColor(4, 7).SetColor(255, 255, 255)

        '----------------------------------------------------------------------------------------------------------
        '抽出色用のパレットの追加
        For I As Integer = 0 To 9
            ' The extracted grid starts empty, with white swatches on light grey frames. Each link
            ' is marked bNothing, so clicks are ignored until SetExtent fills the slot. These
            ' swatches react to MouseDown, while the other two grids use Click.
            For J As Integer = 0 To 5
                pbxPallet = New PictureBox()
                pbxPallet.Width = 18
                pbxPallet.Height = 18
                pbxPallet.Left = I * 18 + 3
                pbxPallet.Top = J * 18 + 3
                pbxPallet.BackColor = System.Drawing.Color.FromArgb(242, 242, 242)
                tpExtent.Controls.Add(pbxPallet)
                pbxBack = New PictureBox()
                pbxBack.Width = 16
                pbxBack.Height = 16
                pbxBack.Left = I * 18 + 4
                pbxBack.Top = J * 18 + 4
                pbxBack.BackColor = System.Drawing.Color.White
                tpExtent.Controls.Add(pbxBack)
                cl = New cExcelColor(pbxBack)
                m_arrColorExtent(J, I) = cl
                backLink = New cBackColorLink(pbxPallet, True)
                pbxBack.Tag = backLink
                pbxBack.BringToFront()
                AddHandler pbxBack.MouseDown, AddressOf ColorLabel_MouseDown
            Next J
        Next I
    End Sub

    ''' <summary>
    ''' Together with MouseMove this lets the window be dragged by any bare part of its surface. e.X
    ''' and e.Y are client coordinates, so the stored point is the grab offset inside the form.
    ''' </summary>
    Private Sub frmGraphColorChange_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        'マウスの現在位置記憶処理(再配置した時)
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            m_ptMouse = New Point(e.X, e.Y)
        End If
    End Sub

    Private Sub frmGraphColorChange_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            ' Example: grabbed at (10, 10) and now at (15, 12), the window moves 5 right and 2
            ' down. The pointer then sits at the same client spot again, so the next move measures
            ' from (10, 10) once more.
            Me.Location = New Point(Me.Location.X + e.X - m_ptMouse.X, Me.Location.Y + e.Y - m_ptMouse.Y)
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for every swatch in all three grids; sender is the swatch, and its Tag gives
    ''' the frame.
    ''' </summary>
    Private Sub ColorLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pbxBack As PictureBox = sender
        Dim backLink As cBackColorLink = pbxBack.Tag
        If backLink.bNothing = True Then Exit Sub   '何もしない場合は動作しない

        ' Repaints the old frame in its swatch's colour, which hides the red mark because frame
        ' and swatch then share a colour.
        If Not m_pbxSelectedColor Is Nothing Then
            backLink = m_pbxSelectedColor.Tag
            backLink.pbxBack.BackColor = m_pbxSelectedColor.BackColor
        End If
        backLink = pbxBack.Tag
        backLink.pbxBack.BackColor = System.Drawing.Color.Red
        m_pbxSelectedColor = pbxBack
        ' The left button fills the source box and any other button fills the destination box.
        ' Picking a solid colour also clears that side's transparency image and flag. The red mark
        ' moves in both cases, so it shows only the last pick.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            pbxSrc.BackColor = pbxBack.BackColor
            pbxSrc.Image = Nothing
            m_bSrcTransParent = False
        Else
            pbxDst.BackColor = pbxBack.BackColor
            pbxDst.Image = Nothing
            m_bDstTransParent = False
        End If
    End Sub

    ''' <summary>
    ''' Works on the block from A1 to the cell whose right and bottom borders GetRulerImageSize
    ''' finds.
    ''' </summary>
    Private Sub pbxColorChage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxColorChage.Click
        If m_bSrcTransParent = True AndAlso m_bDstTransParent = True Then Exit Sub  '両方透過色なら作動しない
        ' When a side is transparent its BackColor is Panel1's colour, so this test compares
        ' against that colour too.
        If pbxSrc.BackColor = pbxDst.BackColor Then Exit Sub    '同一色なら動作しない

        ' Values(0) is the column number and Values(1) the row number. With a right border on D1
        ' and a bottom border on A5, the range is A1:D5.
        Dim result As evnobex.evnobexReturns = GetRulerImageSize()
        Dim nC As Integer = result.Values.Item(0)
        Dim nR As Integer = result.Values.Item(1)
        Dim rngb As Excel.Range = CType(Globals.ThisAddIn.Application.Cells(1, "A"), Excel.Range)
        Dim rnge As Excel.Range = CType(Globals.ThisAddIn.Application.Cells(nR, nC), Excel.Range)
        Dim rng As Excel.Range = Globals.ThisAddIn.Application.Range(rngb, rnge)
        ' Three cases follow. A transparent source fills every no-fill cell with the destination
        ' colour. A transparent destination clears the fill of every cell whose colour matches the
        ' source. Otherwise each matching fill is replaced by the destination colour. Cell colours
        ' are converted with ExcelColorToVBColor before they are compared.
        Dim IsSrcTransParent As Boolean = True
        If IsSrcTransParent = m_bSrcTransParent Then
            For Each cell As Excel.Range In rng
                If cell.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone Then
                    cell.Interior.Color = pbxDst.BackColor
                End If
            Next
        ElseIf IsSrcTransParent = m_bDstTransParent Then
            For Each cell As Excel.Range In rng
                If ExcelColorToVBColor(cell.Interior.Color) = pbxSrc.BackColor Then
                    cell.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone
                End If
            Next
        Else
            For Each cell As Excel.Range In rng
                If ExcelColorToVBColor(cell.Interior.Color) = pbxSrc.BackColor Then
                    cell.Interior.Color = pbxDst.BackColor
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Extracts fill colours. SetExtent also accepts "Fore" and "Border", which read font and
    ''' top-border colours instead.
    ''' </summary>
    Private Sub pbxEjectorColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxEjectorColor.Click
        SetExtent("Back")
    End Sub

    ''' <summary>
    ''' Resets the extracted grid, then fills it with the distinct colours of the current Excel
    ''' selection in reading order and shows the grid's tab.
    ''' </summary>
    Private Sub SetExtent(ByVal sWhere As String)
        Dim backLink As cBackColorLink
        '色パレットのクリア
        For I As Integer = 0 To 9
            For J As Integer = 0 To 5
                Dim ec As cExcelColor = m_arrColorExtent(J, I)
                ' If the selected swatch is in this grid it is about to be blanked, so the
                ' selection falls back to the black theme swatch and that swatch's frame turns
                ' red.
                If ec.ColorLabel Is m_pbxSelectedColor Then
                    m_pbxSelectedColor = m_arrColor(0, 1).ColorLabel
                    backLink = m_pbxSelectedColor.Tag
                    backLink.pbxBack.BackColor = System.Drawing.Color.Red
                End If
                ec.ColorLabel.BackColor = Color.White
                backLink = ec.ColorLabel.Tag
                backLink.bNothing = True
                ' Every slot gets the empty look back, and its clicks are disabled.
                backLink.pbxBack.BackColor = Color.FromArgb(242, 242, 242)
            Next
        Next

        '選択している領域をスキャンし
        Dim rng As Excel.Range = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        Dim cl As Color
        Dim nRow As Integer = 0
        Dim nCol As Integer = 0
        ' Cells without a colour (Code 100) and colours already placed are skipped. Slots fill
        ' across a row of 10 and then wrap, so the 11th distinct colour goes to row 1, column 0,
        ' and the scan stops after the 60th.
        For Each cell As Excel.Range In rng
            Dim result As evnobex.evnobexReturns = GetRangetColor(cell, sWhere)
            If result.Code = 0 Then
                cl = CType(result.Value, Color)
                If IsExistInExtentColor(cl) = False Then
                    With m_arrColorExtent(nRow, nCol)
                        ' The channels are stored because IsExistInExtentColor compares against
                        ' them rather than against the picture.
                        .nR = cl.R
                        .nG = cl.G
                        .nB = cl.B
                        backLink = .ColorLabel.Tag
                        backLink.bNothing = False
                        .ColorLabel.BackColor = cl
                        backLink.pbxBack.BackColor = cl
                    End With
                    nCol = nCol + 1
                    If nCol > 9 Then
                        nRow = nRow + 1
                        nCol = 0
                    End If
                    If nRow > 5 Then Exit For
                End If
            End If
        Next
        ' Index 2 is the third tab page, shown so the extracted colours are visible.
        TabControl1.SelectedIndex = 2
    End Sub

    ''' <summary>
    ''' Reads one cell's font, fill or top-border colour, chosen by sWhere. Code 100 means no colour
    ''' or an unknown sWhere, and Value stays Black in that case. Otherwise Code is not set here,
    ''' and SetExtent treats 0 as success.
    ''' </summary>
    Private Function GetRangetColor(ByVal rng As Excel.Range, ByVal sWhere As String) As evnobex.evnobexReturns
        Dim result As New evnobex.evnobexReturns
        Dim nC1 As Integer
        result.Value = Color.Black
        Select Case sWhere
            Case "Fore"
                ' A cell with no explicit colour reports xlColorIndexNone through ColorIndex, so
                ' that is checked before Color is read.
                If rng.Font.ColorIndex = Excel.XlColorIndex.xlColorIndexNone Then
                    result.Code = 100
                    Return result
                End If
                nC1 = rng.Font.Color
                Dim cl As Color = ExcelColorToVBColor(nC1)
                result.Value = cl
                Return result
            Case "Back"
                If rng.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone Then
                    result.Code = 100
                    Return result
                End If
                nC1 = rng.Interior.Color
                Dim cl As Color = ExcelColorToVBColor(nC1)
                result.Value = cl
                Return result
            Case "Border"
                If rng.Borders(Excel.XlBordersIndex.xlEdgeTop).Color = Excel.XlColorIndex.xlColorIndexNone Then
                    result.Code = 100
                    Return result
                End If
                nC1 = rng.Borders(Excel.XlBordersIndex.xlEdgeTop).Color
                Dim cl As Color = ExcelColorToVBColor(nC1)
                result.Value = cl
                Return result
            Case Else
                result.Code = 100
                Return result
        End Select
    End Function

    ''' <summary>
    ''' True when that side stands for no fill instead of a colour; picking any swatch for that side
    ''' clears it.
    ''' </summary>
    Private m_bSrcTransParent As Boolean
    Private m_bDstTransParent As Boolean
    ''' <summary>
    ''' The left button makes the source transparent and any other button the destination, showing
    ''' the transparency picture on Panel1's background.
    ''' </summary>
    Private Sub pbxTransParent_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbxTransParent.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            pbxSrc.Image = pbxTransParent.Image
            pbxSrc.BackColor = Panel1.BackColor
            m_bSrcTransParent = True
        Else
            pbxDst.Image = pbxTransParent.Image
            pbxDst.BackColor = Panel1.BackColor
            m_bDstTransParent = True
        End If
    End Sub

    ''' <summary>
    ''' Walks right from A1 until a cell has a continuous right border and down until one has a
    ''' continuous bottom border. It returns their 1-based column and row numbers in Values(0) and
    ''' Values(1). Example: if the first right border is on C1, the walk stops at offset 2 and
    ''' returns 3.
    ''' </summary>
    Private Function GetRulerImageSize() As evnobex.evnobexReturns
        Dim result As New evnobex.evnobexReturns
        result.Values.Add(0)
        result.Values.Add(0)
        Dim rngb As Excel.Range = CType(Globals.ThisAddIn.Application.Cells(1, "A"), Excel.Range)
        Dim nR As Integer = 0
        Dim nC As Integer = 0
        nC = 0
        Try
            Do Until rngb.Offset(0, nC).Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlContinuous
                nC = nC + 1
            Loop
        Catch ex As Exception
            ' If the walk raises an exception, the user is warned and offset 15 is used, which
            ' gives column 16.
            MsgBox("右方向の罫線が見つかりません。" & vbCrLf & "標準値にします。", vbOKOnly + vbExclamation, "境界線無し")
            nC = 15
        End Try
        nR = 0
        Try
            Do Until rngb.Offset(nR, 0).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
                nR = nR + 1
            Loop
        Catch ex As Exception
            MsgBox("下方向の罫線が見つかりません。" & vbCrLf & "標準値にします。", vbOKOnly + vbExclamation, "境界線無し")
            ' The downward walk uses the same fallback: offset 15 gives row 16.
            nR = 15
        End Try
        result.Values(0) = nC + 1
        result.Values(1) = nR + 1
        Return result
    End Function


    ''' <summary>
    ''' Splits Excel's colour integer, starting with the low byte. Example: 33023 = 255 + 128*256
    ''' gives 255 in the low byte, 128 in the middle byte and 0 in the high byte. It returns
    ''' FromArgb(255, 128, 0), so the middle byte lands in the green slot whatever its variable is
    ''' called.
    ''' </summary>
    Private Function ExcelColorToVBColor(ByVal nExcelColor As Integer) As Color
        Dim nR As Integer = nExcelColor Mod 256
        nExcelColor = nExcelColor \ 256
        Dim nB As Integer = nExcelColor Mod 256
        nExcelColor = nExcelColor \ 256
        Dim nG As Integer = nExcelColor
        Return Color.FromArgb(nR, nB, nG)
    End Function

    ''' <summary>
    ''' Scans all 60 slots of the extracted grid and skips empty ones. It rebuilds each colour from
    ''' the slot's stored channels with FromArgb and compares it with Color equality.
    ''' </summary>
    Private Function IsExistInExtentColor(ByVal cl As Color) As Boolean
        For nRow As Integer = 0 To 9
            For nCol As Integer = 0 To 5
                ' Indexed (nCol, nRow) with nCol from 0 to 5 and nRow from 0 to 9, which matches
                ' the (row, column) shape of the grid.
                Dim c As cExcelColor = m_arrColorExtent(nCol, nRow)
                Dim backLink As cBackColorLink = c.ColorLabel.Tag
                If backLink.bNothing = False Then
                    Dim clW As Color = System.Drawing.Color.FromArgb(c.nR, c.nG, c.nB)
                    If cl = clW Then Return True
                End If
            Next
        Next
        Return False
    End Function

    Private Sub pbxClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Colour of the swatch currently marked red. m_pbxSelectedColor is first set in Load and is
    ''' Nothing before then.
    ''' </summary>
    Public ReadOnly Property colorSelected() As System.Drawing.Color
        Get
            Return m_pbxSelectedColor.BackColor
        End Get
    End Property
End Class
