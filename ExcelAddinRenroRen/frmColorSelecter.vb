' Shows a floating color picker just below its owner form, with three tabs: a fixed theme palette,
' a classic palette, and a tab filled with the distinct colors found in the current Excel
' selection. Each swatch is a 16-pixel PictureBox placed one pixel inside an 18-pixel wrapper
' PictureBox. The wrapper shows through as a border that turns red or white to mark the one
' selected swatch. A swatch's Tag holds a cBackColorLink that ties it to its wrapper and flags
' empty slots, while cExcelColor keeps the swatch together with its RGB numbers. Choosing a swatch
' pushes its color into the owner form as source or destination and hands focus back there.
Imports System.Windows.Forms
Imports System.Drawing
Imports evnobex
Imports Excel = Microsoft.Office.Interop.Excel

Public Class frmColorSelecter
    ''' <summary>
    ''' Theme palette swatches indexed (row, column); Load fills rows 0 to 5 and columns 0 to 9.
    ''' </summary>
    Dim m_arrColor(,) As cExcelColor = New cExcelColor(6, 10) {}
    ''' <summary>
    ''' Classic palette swatches; Load fills rows 0 to 4 and columns 0 to 7.
    ''' </summary>
    Dim m_arrClassicColor(,) As cExcelColor = New cExcelColor(5, 8) {}
    ''' <summary>
    ''' Swatch currently marked by a frame; shared by all three tabs, so at most one swatch in the
    ''' form is marked, and it is Nothing only after InitSelectColor.
    ''' </summary>
    Dim m_pbxSelectedColor As PictureBox
    ''' <summary>
    ''' Extraction tab swatches, rows 0 to 5 by columns 0 to 9, filled row by row by SetExtent.
    ''' </summary>
    Dim m_arrColorExtent(,) As cExcelColor = New cExcelColor(6, 10) {}
    ''' <summary>
    ''' Owner form that receives the chosen colors and supplies the mode used for extraction.
    ''' </summary>
    Dim m_frmRuler As frmColorSelecterControl

    ''' <summary>
    ''' Reading this while no swatch is marked fails, because the field is Nothing after
    ''' InitSelectColor.
    ''' </summary>
    Public ReadOnly Property colorSelected() As Color
        Get
            Return m_pbxSelectedColor.BackColor
        End Get
    End Property
    ''' <summary>
    ''' Builds all three tabs and marks the black theme swatch as the default selection. Every
    ''' swatch's Tag is set before any SetColor call, because SetColor reaches the wrapper through
    ''' it.
    ''' </summary>
    Private Sub frmExcelColor_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim ctr1 As PictureBox
        Dim ctr2 As PictureBox
        Dim j As Integer
        Dim i As Integer
        Dim col As cExcelColor
        Dim link As cBackColorLink

        ' The cast fails unless the form was shown with a frmColorSelecterControl as owner; the
        ' form is then placed flush under that owner.
        m_frmRuler = CType(Me.Owner, frmColorSelecterControl)
        Me.Left = m_frmRuler.Left
        Me.Top = m_frmRuler.Bottom

        'pictureboxを作成
        For j = 0 To 9
            ' Cell (i, j) sits i rows down and j columns across; for row 2, column 3 the wrapper
            ' lands at (57, 39) and the swatch one pixel in at (58, 40), leaving a one-pixel
            ' border all round.
            For i = 0 To 5
                ctr1 = New PictureBox
                ctr1.Width = 18
                ctr1.Height = 18
                ctr1.Left = j * 18 + 3
                ctr1.Top = i * 18 + 3
                ctr1.BackColor = Color.White
                Me.tpColor.Controls.Add(ctr1)

                ctr2 = New PictureBox
                ctr2.Width = 16
                ctr2.Height = 16
                ctr2.Left = j * 18 + 4
                ctr2.Top = i * 18 + 4
                ctr2.BackColor = Color.Black
                Me.tpColor.Controls.Add(ctr2)

                col = New cExcelColor(ctr2)
                m_arrColor(i, j) = col
                link = New cBackColorLink(ctr1, False)
                ctr2.Tag = link
                ' The swatch must lie above its wrapper, or the larger wrapper would cover it.
                ctr2.BringToFront()
                ' Theme swatches react on mouse down, so both left and right buttons reach the
                ' handler.
                AddHandler ctr2.MouseDown, AddressOf ColorLabel_MouseDown

            Next
        Next

        ' Each SetColor also paints the wrapper in the same color, so an unmarked swatch shows no
        ' visible border.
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
        m_arrColor(5, 5).SetColor(131, 60, 60)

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

        ' The default selection is the black swatch at row 0, column 1; its wrapper turns red so
        ' that it shows a red frame.
        m_pbxSelectedColor = m_arrColor(0, 1).ColorLabel

        link = CType(m_pbxSelectedColor.Tag, cBackColorLink)
        ctr1 = link.pbxBack
        ctr1.BackColor = Color.Red
        '
        'クラッシックカラー
        For j = 0 To 7
            ' Same 18-pixel grid as the theme tab, five rows by eight columns.
            For i = 0 To 4
                'ラッパーpictureboxを作成
                ctr1 = New PictureBox
                ctr1.Width = 18
                ctr1.Height = 18
                ctr1.Left = j * 18 + 3
                ctr1.Top = i * 18 + 3
                ctr1.BackColor = Color.White
                Me.tpClassicColor.Controls.Add(ctr1)
                'キーpictureboxを作成
                ctr2 = New PictureBox
                ctr2.Width = 16
                ctr2.Height = 16
                ctr2.Left = j * 18 + 4
                ctr2.Top = i * 18 + 4
                ctr2.BackColor = Color.Black
                Me.tpClassicColor.Controls.Add(ctr2)
                'キーpictureboxクラスを作成
                col = New cExcelColor(ctr2)
                m_arrClassicColor(i, j) = col
                'ラッパーpictureboxクラスを作成
                link = New cBackColorLink(ctr1, False)
                ctr2.Tag = link
                ctr2.BringToFront()

                ' Classic swatches react on Click instead of MouseDown.
                AddHandler ctr2.Click, AddressOf ColorLabel_MouseDown
            Next
        Next
        '色を設定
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

        m_arrClassicColor(0, 6).SetColor(51, 51, 15)
        m_arrClassicColor(1, 6).SetColor(102, 102, 153)
        m_arrClassicColor(2, 6).SetColor(128, 0, 128)
        m_arrClassicColor(3, 6).SetColor(153, 51, 102)
        m_arrClassicColor(4, 6).SetColor(204, 153, 255)

        m_arrClassicColor(0, 7).SetColor(51, 51, 51)
        m_arrClassicColor(1, 7).SetColor(128, 128, 128)
        m_arrClassicColor(2, 7).SetColor(150, 150, 150)
        m_arrClassicColor(3, 7).SetColor(192, 192, 192)
        m_arrClassicColor(4, 7).SetColor(255, 255, 255)


        '
        '抽出
        For j = 0 To 9
            ' Extraction slots start white on a light grey wrapper and flagged empty, so clicks on
            ' them are ignored until SetExtent fills them.
            For i = 0 To 5
                ctr1 = New PictureBox
                ctr1.Width = 18
                ctr1.Height = 18
                ctr1.Left = j * 18 + 3
                ctr1.Top = i * 18 + 3
                ctr1.BackColor = Color.FromArgb(242, 242, 242)
                Me.tpExtent.Controls.Add(ctr1)

                ctr2 = New PictureBox
                ctr2.Width = 16
                ctr2.Height = 16
                ctr2.Left = j * 18 + 4
                ctr2.Top = i * 18 + 4
                ctr2.BackColor = Color.White
                Me.tpExtent.Controls.Add(ctr2)

                col = New cExcelColor(ctr2)
                m_arrColorExtent(i, j) = col
                link = New cBackColorLink(ctr1, True)
                ctr2.Tag = link
                ctr2.BringToFront()

                AddHandler ctr2.Click, AddressOf ColorLabel_MouseDown

            Next
        Next

    End Sub

    ''' <summary>
    ''' Marks the clicked swatch and sends its color to the owner; empty extraction slots are
    ''' ignored. The previous swatch's wrapper first gets back that swatch's own color, which hides
    ''' its frame. The new wrapper then turns red, or white when the swatch itself is pure red, so
    ''' the frame stays visible.
    ''' </summary>
    Private Sub ColorLabel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim ctr0 As PictureBox
        Dim ctr1 As PictureBox
        Dim ctr2 As PictureBox

        ctr0 = CType(sender, PictureBox)
        Dim lnk As cBackColorLink = CType(ctr0.Tag, cBackColorLink)
        If lnk.bNothing = True Then
            Exit Sub
        End If

        If m_pbxSelectedColor IsNot Nothing Then
            lnk = CType(m_pbxSelectedColor.Tag, cBackColorLink)
            ctr1 = lnk.pbxBack
            ctr1.BackColor = m_pbxSelectedColor.BackColor
        End If
        lnk = CType(ctr0.Tag, cBackColorLink)
        ctr2 = lnk.pbxBack

        ' Only RGB is compared, so alpha or a named color makes no difference here.
        If ctr0.BackColor.R = Color.Red.R AndAlso _
            ctr0.BackColor.G = Color.Red.G AndAlso _
            ctr0.BackColor.B = Color.Red.B Then
            ctr2.BackColor = Color.White
        Else
            ctr2.BackColor = Color.Red
        End If
        m_pbxSelectedColor = ctr0

        ' The left button sets the source color and any other button sets the destination; either
        ' way the owner's image and transparency flag for that side are cleared.
        If e.Button = MouseButtons.Left Then
            m_frmRuler.pbxSelectedColor.BackColor = ctr0.BackColor
            m_frmRuler.pbxSelectedColor.Image = Nothing
            m_frmRuler.bSrcTransParent = False

        Else
            m_frmRuler.pbxDst.BackColor = ctr0.BackColor
            m_frmRuler.pbxDst.Image = Nothing
            m_frmRuler.bDstTransParent = False
        End If
        ' Focus goes back to the owner so this picker does not keep it.
        m_frmRuler.Focus()
    End Sub

    ''' <summary>
    ''' Removes the mark: the wrapper gets back the swatch color and no swatch stays selected, so
    ''' the next click has no old frame to restore.
    ''' </summary>
    Public Sub InitSelectColor()
        If m_pbxSelectedColor IsNot Nothing Then
            Dim link As cBackColorLink = CType(m_pbxSelectedColor.Tag, cBackColorLink)
            Dim ctr As PictureBox = link.pbxBack
            ctr.BackColor = m_pbxSelectedColor.BackColor
            m_pbxSelectedColor = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Refills the extraction tab using the owner's current mode.
    ''' </summary>
    Private Sub pbxEjectorColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pbxEjectorColor.Click
        SetExtent(m_frmRuler.Mode)
    End Sub
    ''' <summary>
    ''' Collects the distinct colors of the cells in the current Excel selection into the extraction
    ''' tab; sWhere picks font, fill or top-border color. First every slot is cleared and flagged
    ''' empty. If the marked swatch was one of those slots, the mark moves back to the default black
    ''' theme swatch, because a cleared slot can no longer be chosen.
    ''' </summary>
    Private Sub SetExtent(ByVal sWhere As String)
        Dim i As Integer
        Dim j As Integer
        Dim col As cExcelColor
        Dim link As cBackColorLink
        Dim rng As Excel.Range

        For i = 0 To 9
            For j = 0 To 5
                col = m_arrColorExtent(j, i)
                If col.ColorLabel Is m_pbxSelectedColor Then
                    m_pbxSelectedColor = m_arrColor(0, 1).ColorLabel
                    link = CType(m_pbxSelectedColor.Tag, cBackColorLink)
                    Dim pbx As PictureBox = link.pbxBack
                    pbx.BackColor = Color.Red
                End If
                col.ColorLabel.BackColor = Color.White

                link = CType(col.ColorLabel.Tag, cBackColorLink)
                link.bNothing = True

                link.pbxBack.BackColor = Color.FromArgb(242, 242, 242)
            Next
        Next

        rng = CType(Globals.ThisAddIn.Application.Selection, Excel.Range)
        Dim cl As Color
        Dim row As Integer = 0
        Dim col1 As Integer = 0

        ' Cells are visited in the range's own enumeration order. Cells without a color and colors
        ' already collected are skipped, so each filled slot holds a different color.
        For Each rng0 As Excel.Range In rng

            '色を選択
            Dim res As evnobexReturns = GetRangetColor(rng0, sWhere)
            If res.Code <> 0 Then
                Continue For
            End If
            cl = CType(res.Value, Color)

            If IsExistInExtentColor(cl) Then
                Continue For
            End If

            Dim pBCol As cExcelColor = m_arrColorExtent(row, col1)
            pBCol.nR = cl.R
            pBCol.nG = cl.G
            pBCol.nB = cl.B
            link = CType(pBCol.ColorLabel.Tag, cBackColorLink)
            link.bNothing = False
            pBCol.ColorLabel.BackColor = cl
            link.pbxBack.BackColor = cl

            ' Slots fill row by row: after column 9 the next color goes to column 0 of the next
            ' row, and once row 5 is full the loop stops, so at most 60 colors are kept.
            col1 += 1
            If col1 > 9 Then

                row += 1
                col1 = 0

            End If
            If row > 5 Then
                Exit For
            End If
        Next

        ' Brings the extraction tab, the third page, to the front so the result is shown.
        TabControl1.SelectedIndex = 2

    End Sub

    ''' <summary>
    ''' Reads one cell's color for the given mode. Code is set to 100 when the cell has no color of
    ''' that kind or when the mode is not Fore, Back or Border. Success paths leave Code as
    ''' constructed, and SetExtent uses only results whose Code is 0. Border mode looks at the top
    ''' edge only.
    ''' </summary>
    Private Function GetRangetColor(ByVal rng As Excel.Range, ByVal sWhere As String) As evnobexReturns
        Dim cl As Color
        Dim res As New evnobexReturns
        res.Value = Color.Black

        Select Case sWhere
            Case "Fore"
                If rng.Font.ColorIndex = Excel.XlColorIndex.xlColorIndexNone Then
                    res.Code = 100
                    Return res
                End If
                cl = ExcelColorToVBColor(CInt(rng.Font.Color))
                res.Value = cl
                Return res
            Case "Back"
                If rng.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone Then
                    res.Code = 100
                    Return res
                End If
                cl = ExcelColorToVBColor(CInt(rng.Interior.Color))
                res.Value = cl
                Return res


            Case "Border"
                If rng.Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlLineStyleNone Then
                    res.Code = 100
                    Return res
                End If
                cl = ExcelColorToVBColor(CInt(rng.Borders(Excel.XlBordersIndex.xlEdgeTop).Color))
                res.Value = cl

                Return res


            Case Else
                res.Code = 100
                Return res
        End Select
    End Function
    ''' <summary>
    ''' Unpacks Excel's color integer, whose low byte is red, middle byte green and high byte blue.
    ''' The first byte taken is passed as the red channel, so 255 gives red and 16711680 (255 ×
    ''' 65536) gives blue. A value above 16777215 leaves more than 255 for the last channel, which
    ''' FromArgb rejects.
    ''' </summary>
    Private Function ExcelColorToVBColor(ByVal nExcelColor As Integer) As Color
        Dim r As Integer
        Dim g As Integer
        Dim b As Integer

        b = nExcelColor Mod 256
        nExcelColor = nExcelColor \ 256
        g = nExcelColor Mod 256
        nExcelColor = nExcelColor \ 256
        r = nExcelColor
        Return Color.FromArgb(b, g, r)
    End Function
    ''' <summary>
    ''' True when a filled extraction slot already holds the color, with empty slots skipped. Both
    ''' sides are built by FromArgb, so the equality compares their ARGB values.
    ''' </summary>
    Private Function IsExistInExtentColor(ByVal cl As Color) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim col As cExcelColor
        Dim link As cBackColorLink
        Dim clCheck As Color

        For i = 0 To 9
            For j = 0 To 5
                col = m_arrColorExtent(j, i)
                link = CType(col.ColorLabel.Tag, cBackColorLink)
                If link.bNothing = True Then
                    Continue For
                End If
                clCheck = Color.FromArgb(col.nR, col.nG, col.nB)
                If cl = clCheck Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function


    ''' <summary>
    ''' Keeps keyboard focus with the owner whenever the tab changes.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabControl1.SelectedIndexChanged
        m_frmRuler.Focus()
    End Sub

    Private Sub frmColorSelecter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
        m_frmRuler.Focus()
    End Sub

End Class
''' <summary>
''' Pairs a swatch PictureBox with the RGB numbers it shows. SetColor keeps both in step, while
''' SetExtent writes the numbers and the swatch color separately.
''' </summary>
Public Class cExcelColor

    Dim m_pbxColor As PictureBox
    Dim m_nR As Integer
    Dim m_nG As Integer
    Dim m_nB As Integer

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

    Public Sub New(ByVal pbx As PictureBox)
        m_pbxColor = pbx
        ' A new swatch starts with the numbers 0, 0, 0, whatever its PictureBox shows.
        m_nR = 0
        m_nG = 0
        m_nB = 0
    End Sub
    ''' <summary>
    ''' Stores the components and paints both the swatch and its wrapper. The swatch's Tag must
    ''' already hold a cBackColorLink, and each component must lie between 0 and 255 for FromArgb.
    ''' </summary>
    Public Sub SetColor(ByVal nR0 As Integer, ByVal nG0 As Integer, ByVal nB0 As Integer)
        m_nR = nR0
        m_nG = nG0
        m_nB = nB0
        m_pbxColor.BackColor = Color.FromArgb(m_nR, m_nG, m_nB)
        Dim link As cBackColorLink = CType(m_pbxColor.Tag, cBackColorLink)
        Dim pbx As PictureBox = link.pbxBack
        pbx.BackColor = m_pbxColor.BackColor
    End Sub

End Class
''' <summary>
''' Per-swatch data kept in the swatch's Tag: the wrapper behind it, which serves as the selection
''' frame, and a flag marking an empty extraction slot that ignores clicks.
''' </summary>
Public Class cBackColorLink

    Dim m_bNothing As Boolean
    Dim m_pbxBack As PictureBox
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

    Public Sub New(ByVal pbxBack As PictureBox, ByVal bNothing As Boolean)
        m_pbxBack = pbxBack
        m_bNothing = bNothing
    End Sub

End Class
