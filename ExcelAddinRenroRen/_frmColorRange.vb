' Shows a color picker with three swatch grids and uses the picked color to draw cell borders from
' the keyboard. Load builds each grid from pairs of labels: a 16-pixel swatch sits on an 18-pixel
' backing label whose color forms a 1-pixel frame, and the swatch's Tag holds a cBackColorLink
' that points at that frame. Clicking a swatch moves the red frame to it and records it in
' m_lblSelectedColor, which colorSelected and the Ctrl+arrow border drawing read. Two toolbar
' buttons fill the third grid with the distinct font or fill colors found in the current Excel
' selection, and frmRulerStyle sets the line style and weight that border drawing applies.
Option Explicit On

Imports evnobex
Imports Excel = Microsoft.Office.Interop.Excel

Public Class _frmColorRange
    ''' <summary>
    ''' Pairs a swatch label with the RGB parts it shows; nR, nG and nB are what
    ''' IsExistInExtentColor compares, so code that sets the label color directly must also set
    ''' these three to keep them in step.
    ''' </summary>
    Private Class cExcelColor
        Private m_lblColor As Label
        Private m_nR As Integer
        Private m_nG As Integer
        Private m_nB As Integer

        Public Property ColorLabel() As Label
            Get
                Return m_lblColor
            End Get
            Set(ByVal Value As Label)
                m_lblColor = Value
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
        ''' Starts at black in the stored parts only; the label keeps whatever BackColor the caller
        ''' gave it until SetColor runs.
        ''' </summary>
        Public Sub New(ByVal lbl As Label)
            m_lblColor = lbl
            m_nR = 0
            m_nG = 0
            m_nB = 0
        End Sub

        ''' <summary>
        ''' Each part must lie in 0 to 255, since Color.FromArgb throws outside that range, and the
        ''' label's Tag must already hold a cBackColorLink, which is why Load sets the Tag before
        ''' calling this.
        ''' </summary>
        Public Sub SetColor(ByVal nR0 As Integer, ByVal nG0 As Integer, ByVal nB0 As Integer)
            m_nR = nR0
            m_nG = nG0
            m_nB = nB0
            m_lblColor.BackColor = Color.FromArgb(m_nR, m_nG, m_nB)
            ' Giving the frame the swatch's own color makes it blend in, which is how an
            ' unselected swatch looks.
            CType(m_lblColor.Tag, cBackColorLink).lblBack.BackColor = m_lblColor.BackColor
        End Sub
    End Class

    ''' <summary>
    ''' Stored in a swatch's Tag so handlers can reach the backing label from the swatch alone;
    ''' bNothing marks an empty slot that clicks ignore and the duplicate check skips.
    ''' </summary>
    Private Class cBackColorLink
        Private m_bNothing As Boolean
        Private m_lblBack As Label

        Public Property bNothing() As Boolean
            Get
                Return m_bNothing
            End Get
            Set(ByVal Value As Boolean)
                m_bNothing = Value
            End Set
        End Property

        Public Property lblBack() As Label
            Get
                Return m_lblBack
            End Get
            Set(ByVal Value As Label)
                m_lblBack = Value
            End Set
        End Property
        Public Sub New(ByVal lblBack As Label, ByVal bNothing As Boolean)
            m_lblBack = lblBack
            m_bNothing = bNothing
        End Sub
    End Class

    ''' <summary>
    ''' Grids are indexed (row, column). VB bounds are upper bounds, so the loops fill rows 0 to 5
    ''' and columns 0 to 9 here (rows 0 to 4 and columns 0 to 7 for the classic grid) and the extra
    ''' row and column stay Nothing.
    ''' </summary>
    Private m_arrColor(6, 10) As cExcelColor
    Private m_arrClassicColor(5, 8) As cExcelColor
    Private m_arrColorExtent(6, 10) As cExcelColor
    ''' <summary>
    ''' The swatch whose frame is currently red; Load points it at the first grid's row 0, column 1
    ''' swatch, and it is only ever replaced by another swatch label.
    ''' </summary>
    Private m_lblSelectedColor As Label
    ''' <summary>
    ''' Set to Fore, Back or Border by the three mode buttons on the toolbar.
    ''' </summary>
    Private m_sMode As String
    ''' <summary>
    ''' Both values are passed as-is to Borders.LineStyle and Borders.Weight by the Ctrl+arrow keys;
    ''' pbxSelectedLine_Click changes them as a pair.
    ''' </summary>
    Private m_nLineStyle As Integer
    Private m_nBorderWeight As Integer

    ''' <summary>
    ''' Reads the selected swatch's color, so it is valid only after Load has set
    ''' m_lblSelectedColor.
    ''' </summary>
    Public ReadOnly Property colorSelected() As Color
        Get
            Return m_lblSelectedColor.BackColor
        End Get
    End Property

    ''' <summary>
    ''' Builds the three grids the same way, colors the first two through SetColor, then marks the
    ''' default selection; all swatch labels and their click wiring are created here.
    ''' </summary>
    Private Sub frmExcelColor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer, j As Integer
        Dim lbl0 As Label, lbl1 As Label
        Dim clr As cExcelColor
        Dim lnkBack As cBackColorLink

        ' Border settings start equal to the pair frmRulerStyle's first entry (index 0) sets.
        m_sMode = "Fore"
        m_nLineStyle = 1
        m_nBorderWeight = 2

        For i = 0 To 9
            For j = 0 To 5
                ' Cells are 18 pixels apart with a 3-pixel margin; for column i=2, row j=1 the
                ' backing label sits at (39, 21) and the swatch at (40, 22), so 1 pixel of backing
                ' shows on every side.
                lbl0 = New Label
                lbl0.Width = 18
                lbl0.Height = 18
                lbl0.Left = i * 18 + 3
                lbl0.Top = j * 18 + 3
                lbl0.BackColor = Color.White
                tpColor.Controls.Add(lbl0)
                lbl1 = New Label
                lbl1.Width = 16
                lbl1.Height = 16
                lbl1.Left = i * 18 + 4
                lbl1.Top = j * 18 + 4
                lbl1.BackColor = Color.Black
                tpColor.Controls.Add(lbl1)
                clr = New cExcelColor(lbl1)
                ' Stored as (row j, column i) even though the outer loop runs over columns.
                m_arrColor(j, i) = clr
                lnkBack = New cBackColorLink(lbl0, False)
                lbl1.Tag = lnkBack
                ' Controls added later sit behind earlier ones, so without BringToFront the swatch
                ' would lie under its backing label and not get the clicks.
                lbl1.BringToFront()
                AddHandler lbl1.Click, AddressOf ColorLabel_Click
            Next j
        Next i

        ' Each call gives one swatch its RGB parts and sets its frame to match; these run only
        ' after every Tag exists, since SetColor reads the Tag.
        m_arrColor(0, 0).SetColor(&HFF, &HFF, &HFF)
        m_arrColor(1, 0).SetColor(&HF2, &HF2, &HF2)
        m_arrColor(2, 0).SetColor(&HD9, &HD9, &HD9)
        m_arrColor(3, 0).SetColor(&HBF, &HBF, &HBF)
        m_arrColor(4, 0).SetColor(&HA6, &HA6, &HA6)
        m_arrColor(5, 0).SetColor(&H80, &H80, &H80)
        m_arrColor(0, 1).SetColor(&H0, &H0, &H0)
        m_arrColor(1, 1).SetColor(&H80, &H80, &H80)
        m_arrColor(2, 1).SetColor(&H59, &H59, &H59)
        m_arrColor(3, 1).SetColor(&H40, &H40, &H40)
        m_arrColor(4, 1).SetColor(&H26, &H26, &H26)
        m_arrColor(5, 1).SetColor(&HD, &HD, &HD)
        m_arrColor(0, 2).SetColor(&HE7, &HE6, &HE6)
        m_arrColor(1, 2).SetColor(&HD0, &HCE, &HCE)
        m_arrColor(2, 2).SetColor(&HAE, &HAA, &HAA)
        m_arrColor(3, 2).SetColor(&H75, &H71, &H71)
        m_arrColor(4, 2).SetColor(&H3A, &H38, &H38)
        m_arrColor(5, 2).SetColor(&H16, &H16, &H16)
        m_arrColor(0, 3).SetColor(&H44, &H54, &H6A)
        m_arrColor(1, 3).SetColor(&HD6, &HDC, &HE4)
        m_arrColor(2, 3).SetColor(&HAC, &HB9, &HCA)
        m_arrColor(3, 3).SetColor(&H84, &H97, &HB0)
        m_arrColor(4, 3).SetColor(&H33, &H3F, &H4F)
        m_arrColor(5, 3).SetColor(&H22, &H2B, &H35)
        m_arrColor(0, 4).SetColor(&H44, &H72, &HC4)
        m_arrColor(1, 4).SetColor(&HD9, &HE1, &HF2)
        m_arrColor(2, 4).SetColor(&HB4, &HC6, &HE7)
        m_arrColor(3, 4).SetColor(&H8E, &HA9, &HDB)
        m_arrColor(4, 4).SetColor(&H30, &H54, &H96)
        m_arrColor(5, 4).SetColor(&H20, &H37, &H64)
        m_arrColor(0, 5).SetColor(&HED, &H7D, &H31)
        m_arrColor(1, 5).SetColor(&HFC, &HE4, &HD6)
        m_arrColor(2, 5).SetColor(&HF8, &HCB, &HAD)
        m_arrColor(3, 5).SetColor(&HF4, &HB0, &H84)
        m_arrColor(4, 5).SetColor(&HC6, &H59, &H11)
        m_arrColor(5, 5).SetColor(&H83, &H3C, &H3C)
        m_arrColor(0, 6).SetColor(&HA5, &HA5, &HA5)
        m_arrColor(1, 6).SetColor(&HED, &HED, &HED)
        m_arrColor(2, 6).SetColor(&HDB, &HDB, &HDB)
        m_arrColor(3, 6).SetColor(&HC9, &HC9, &HC9)
        m_arrColor(4, 6).SetColor(&H7B, &H7B, &H7B)
        m_arrColor(5, 6).SetColor(&H52, &H52, &H52)
        m_arrColor(0, 7).SetColor(&HFF, &HC0, &H0)
        m_arrColor(1, 7).SetColor(&HFF, &HF2, &HCC)
        m_arrColor(2, 7).SetColor(&HFF, &HE6, &H99)
        m_arrColor(3, 7).SetColor(&HFF, &HD9, &H66)
        m_arrColor(4, 7).SetColor(&HBF, &H8F, &H0)
        m_arrColor(5, 7).SetColor(&H80, &H60, &H0)
        m_arrColor(0, 8).SetColor(&H5B, &H9B, &HD5)
        m_arrColor(1, 8).SetColor(&HDD, &HEB, &HF7)
        m_arrColor(2, 8).SetColor(&HBD, &HD7, &HEE)
        m_arrColor(3, 8).SetColor(&H9B, &HC2, &HE6)
        m_arrColor(4, 8).SetColor(&H2F, &H75, &HB5)
        m_arrColor(5, 8).SetColor(&H1F, &H4E, &H78)
        m_arrColor(0, 9).SetColor(&H70, &HAD, &H47)
        m_arrColor(1, 9).SetColor(&HE2, &HEF, &HDA)
        m_arrColor(2, 9).SetColor(&HC6, &HE0, &HB4)
        m_arrColor(3, 9).SetColor(&HA9, &HD0, &H8E)
        m_arrColor(4, 9).SetColor(&H54, &H82, &H35)
        m_arrColor(5, 9).SetColor(&H37, &H56, &H23)

        'initialize selected color
        m_lblSelectedColor = m_arrColor(0, 1).ColorLabel
        ' This must follow the SetColor calls above, because SetColor overwrites the frame color;
        ' the red frame is what marks the selection.
        lnkBack = CType(m_lblSelectedColor.Tag, cBackColorLink)
        lbl0 = lnkBack.lblBack
        lbl0.BackColor = Color.Red

        'set classic color
        For i = 0 To 7
            ' Same pair-of-labels layout as the first grid, on a grid 5 rows high and 8 columns
            ' wide.
            For j = 0 To 4
                lbl0 = New Label
                lbl0.Width = 18
                lbl0.Height = 18
                lbl0.Left = i * 18 + 3
                lbl0.Top = j * 18 + 3
                lbl0.BackColor = Color.White
                tpClassicColor.Controls.Add(lbl0)
                lbl1 = New Label
                lbl1.Width = 16
                lbl1.Height = 16
                lbl1.Left = i * 18 + 4
                lbl1.Top = j * 18 + 4
                lbl1.BackColor = Color.Black
                tpClassicColor.Controls.Add(lbl1)
                clr = New cExcelColor(lbl1)
                m_arrClassicColor(j, i) = clr
                lnkBack = New cBackColorLink(lbl0, False)
                lbl1.Tag = lnkBack
                lbl1.BringToFront()
                AddHandler lbl1.Click, AddressOf ColorLabel_Click
            Next j
        Next i

        ' Filled column by column, five rows per column, as in the first grid.
        m_arrClassicColor(0, 0).SetColor(&H0, &H0, &H0)
        m_arrClassicColor(1, 0).SetColor(&H80, &H0, &H0)
        m_arrClassicColor(2, 0).SetColor(&HFF, &H0, &H0)
        m_arrClassicColor(3, 0).SetColor(&HFF, &H0, &HFF)
        m_arrClassicColor(4, 0).SetColor(&HFF, &H99, &HCC)
        m_arrClassicColor(0, 1).SetColor(&H99, &H33, &H0)
        m_arrClassicColor(1, 1).SetColor(&HFF, &H66, &H0)
        m_arrClassicColor(2, 1).SetColor(&HFF, &H99, &H0)
        m_arrClassicColor(3, 1).SetColor(&HFF, &HCC, &H0)
        m_arrClassicColor(4, 1).SetColor(&HFF, &HCC, &H99)
        m_arrClassicColor(0, 2).SetColor(&H33, &H33, &H0)
        m_arrClassicColor(1, 2).SetColor(&H80, &H80, &H0)
        m_arrClassicColor(2, 2).SetColor(&H99, &HCC, &H0)
        m_arrClassicColor(3, 2).SetColor(&HFF, &HFF, &H0)
        m_arrClassicColor(4, 2).SetColor(&HFF, &HFF, &H99)
        m_arrClassicColor(0, 3).SetColor(&H0, &H33, &H0)
        m_arrClassicColor(1, 3).SetColor(&H0, &H80, &H0)
        m_arrClassicColor(2, 3).SetColor(&H33, &H99, &H66)
        m_arrClassicColor(3, 3).SetColor(&H0, &HFF, &H0)
        m_arrClassicColor(4, 3).SetColor(&HCC, &HFF, &HCC)
        m_arrClassicColor(0, 4).SetColor(&H0, &H33, &H66)
        m_arrClassicColor(1, 4).SetColor(&H0, &H80, &H80)
        m_arrClassicColor(2, 4).SetColor(&H33, &HCC, &HCC)
        m_arrClassicColor(3, 4).SetColor(&H0, &HFF, &HFF)
        m_arrClassicColor(4, 4).SetColor(&HCC, &HFF, &HFF)
        m_arrClassicColor(0, 5).SetColor(&H0, &H0, &H80)
        m_arrClassicColor(1, 5).SetColor(&H0, &H0, &HFF)
        m_arrClassicColor(2, 5).SetColor(&H33, &H66, &HFF)
        m_arrClassicColor(3, 5).SetColor(&H0, &HCC, &HFF)
        m_arrClassicColor(4, 5).SetColor(&H99, &HCC, &HFF)
        m_arrClassicColor(0, 6).SetColor(&H33, &H33, &HF)
        m_arrClassicColor(1, 6).SetColor(&H66, &H66, &H99)
        m_arrClassicColor(2, 6).SetColor(&H80, &H0, &H80)
        m_arrClassicColor(3, 6).SetColor(&H99, &H33, &H66)
        m_arrClassicColor(4, 6).SetColor(&HCC, &H99, &HFF)
        m_arrClassicColor(0, 7).SetColor(&H33, &H33, &H33)
        m_arrClassicColor(1, 7).SetColor(&H80, &H80, &H80)
        m_arrClassicColor(2, 7).SetColor(&H96, &H96, &H96)
        m_arrClassicColor(3, 7).SetColor(&HC0, &HC0, &HC0)
        m_arrClassicColor(4, 7).SetColor(&HFF, &HFF, &HFF)

        ' The third grid starts empty: white swatches, light gray frames and bNothing True, so
        ' clicks on it do nothing until SetExtent fills slots.
        For i = 0 To 9
            For j = 0 To 5
                lbl0 = New Label
                lbl0.Width = 18
                lbl0.Height = 18
                lbl0.Left = i * 18 + 3
                lbl0.Top = j * 18 + 3
                lbl0.BackColor = Color.FromArgb(&HF2, &HF2, &HF2)
                tpExtent.Controls.Add(lbl0)
                lbl1 = New Label
                lbl1.Width = 16
                lbl1.Height = 16
                lbl1.Left = i * 18 + 4
                lbl1.Top = j * 18 + 4
                lbl1.BackColor = Color.White
                tpExtent.Controls.Add(lbl1)
                clr = New cExcelColor(lbl1)
                m_arrColorExtent(j, i) = clr
                lnkBack = New cBackColorLink(lbl0, True)
                lbl1.Tag = lnkBack
                lbl1.BringToFront()
                AddHandler lbl1.Click, AddressOf ColorLabel_Click
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Handles key-up on the form and moves the Excel selection one cell with the arrow keys. Ctrl
    ''' draws and Ctrl+Shift erases a border along the path: horizontal moves use the top edge and
    ''' vertical moves the left edge. For Left and Up the selection moves first and the new cell is
    ''' marked; for Right and Down the current cell is marked before moving, so Ctrl+Right from B2
    ''' marks B2's top edge and lands on C2, and Ctrl+Shift+Left from C2 moves back to B2 and clears
    ''' that same edge.
    ''' </summary>
    Private Sub btnCancel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        Dim rng As Excel.Range
        Dim lbl As Label

        ' The selection must be a Range for this assignment; the checks below use its first row
        ' and column.
        rng = Globals.ThisAddIn.Application.Selection
        ' Left from column 1 or Up from row 1 would offset outside the sheet, so those keys are
        ' ignored there.
        If (e.KeyCode = Keys.Left AndAlso rng.Column = 1) OrElse (e.KeyCode = Keys.Up AndAlso rng.Row = 1) Then Exit Sub
        ' Ctrl+Shift is tested first because the Ctrl-only branch would also match it.
        If (Control.ModifierKeys And Keys.Control) = Keys.Control AndAlso (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            Select Case e.KeyCode
                Case Keys.Left
                    rng = rng.Offset(0, -1)
                    rng.Select()
                    rng.Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                Case Keys.Right
                    rng.Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                    rng = rng.Offset(0, 1)
                    rng.Select()
                Case Keys.Up
                    rng = rng.Offset(-1, 0)
                    rng.Select()
                    rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                Case Keys.Down
                    rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                    rng = rng.Offset(1, 0)
                    rng.Select()
            End Select
        Else
            ' Border color comes from the selected swatch at the moment of the key press.
            lbl = Me.m_lblSelectedColor
            If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                Select Case e.KeyCode
                    Case Keys.Left
                        rng = rng.Offset(0, -1)
                        rng.Select()
                        ' Line style and weight come from pbxSelectedLine_Click, or from Load's
                        ' defaults if the dialog was never confirmed.
                        rng.Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = m_nLineStyle
                        rng.Borders(Excel.XlBordersIndex.xlEdgeTop).Weight = m_nBorderWeight
                        rng.Borders(Excel.XlBordersIndex.xlEdgeTop).Color = lbl.BackColor
                    Case Keys.Right
                        rng.Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = m_nLineStyle
                        rng.Borders(Excel.XlBordersIndex.xlEdgeTop).Weight = m_nBorderWeight
                        rng.Borders(Excel.XlBordersIndex.xlEdgeTop).Color = lbl.BackColor
                        rng = rng.Offset(0, 1)
                        rng.Select()
                    Case Keys.Up
                        rng = rng.Offset(-1, 0)
                        rng.Select()
                        rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = m_nLineStyle
                        rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).Weight = m_nBorderWeight
                        rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).Color = lbl.BackColor
                    Case Keys.Down
                        rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = m_nLineStyle
                        rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).Weight = m_nBorderWeight
                        rng.Borders(Excel.XlBordersIndex.xlEdgeLeft).Color = lbl.BackColor
                        rng = rng.Offset(1, 0)
                        rng.Select()
                End Select
            Else
                ' Without Ctrl the arrows only move the selection and leave borders unchanged.
                Select Case e.KeyCode
                    Case Keys.Left
                        rng = rng.Offset(0, -1)
                        rng.Select()
                    Case Keys.Right
                        rng = rng.Offset(0, 1)
                        rng.Select()
                    Case Keys.Up
                        rng = rng.Offset(-1, 0)
                        rng.Select()
                    Case Keys.Down
                        rng = rng.Offset(1, 0)
                        rng.Select()
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for every swatch in all three grids. The previous selection's frame goes back
    ''' to its swatch color, which hides it, and the clicked swatch's frame turns red. Empty extent
    ''' slots are ignored, so the selection never rests on a slot without a color.
    ''' </summary>
    Private Sub ColorLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lbl As Label
        Dim cls As cBackColorLink
        lbl = CType(sender, Label)
        ' For every label wired to this handler, Load sets a cBackColorLink in the Tag before
        ' AddHandler.
        cls = lbl.Tag
        If Not cls.bNothing Then
            If Not (m_lblSelectedColor Is Nothing) Then
                DirectCast(m_lblSelectedColor.Tag, cBackColorLink).lblBack.BackColor = m_lblSelectedColor.BackColor
            End If
            DirectCast(lbl.Tag, cBackColorLink).lblBack.BackColor = Color.Red
            m_lblSelectedColor = lbl
        End If
    End Sub

    ''' <summary>
    ''' Both buttons rebuild the third grid, this one from font colors and the next from fill
    ''' colors.
    ''' </summary>
    Private Sub btnEjectorForeColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnEjectorForeColor.Click
        SetExtent("Fore")
    End Sub

    Private Sub btnEjector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnEjectorBackColor.Click
        SetExtent("Back")
    End Sub

    ''' <summary>
    ''' Rebuilds the third grid from the current Excel selection. It first empties all 60 slots,
    ''' then walks each cell, reads its color through GetRangetColor and adds it only if no filled
    ''' slot already has it. Slots fill row by row: after the tenth color nCol passes 9, so the
    ''' eleventh goes to row 1, column 0; once the sixtieth fills row 5, column 9, nRow becomes 6
    ''' and the loop stops.
    ''' </summary>
    Private Sub SetExtent(ByVal sWhere As String)
        Dim i As Integer, j As Integer
        Dim lblBack As Label
        Dim clrBack As cBackColorLink
        Dim clrExtent As cExcelColor
        Dim rng As Excel.Range
        Dim bpResults As evnobexReturns
        Dim rngSel As Excel.Range

        For i = 0 To 9
            For j = 0 To 5
                clrExtent = m_arrColorExtent(j, i)
                ' A selection on a slot about to be cleared falls back to the first grid's default
                ' swatch, since an empty slot cannot be selected and its frame is reset to gray
                ' below.
                If clrExtent.ColorLabel Is m_lblSelectedColor Then
                    m_lblSelectedColor = m_arrColor(0, 1).ColorLabel
                    clrBack = DirectCast(m_lblSelectedColor.Tag, cBackColorLink)
                    lblBack = clrBack.lblBack
                    lblBack.BackColor = Color.Red
                End If
                clrExtent.ColorLabel.BackColor = Color.White
                clrBack = CType(clrExtent.ColorLabel.Tag, cBackColorLink)
                ' Marking every slot empty makes IsExistInExtentColor ignore the old colors, so
                ' the new scan starts fresh.
                clrBack.bNothing = True
                lblBack = clrBack.lblBack
                lblBack.BackColor = Color.FromArgb(&HF2, &HF2, &HF2)
            Next j
        Next i

        rngSel = Globals.ThisAddIn.Application.Selection
        Dim clr As Color
        Dim nRow As Integer
        Dim nCol As Integer

        nRow = 0
        nCol = 0
        ' For Each over a Range visits each cell, so a large selection is read cell by cell until
        ' 60 distinct colors are found.
        For Each rng In rngSel
            bpResults = GetRangetColor(rng, sWhere)
            ' Only Code 0 counts as a color; GetRangetColor sets 100 for cells with no color index
            ' and for an unknown sWhere.
            If bpResults.Code = 0 Then
                clr = CType(bpResults.Value, Color)
                If Not IsExistInExtentColor(clr) Then
                    clrExtent = m_arrColorExtent(nRow, nCol)
                    ' The parts are stored as well as shown, because IsExistInExtentColor compares
                    ' the stored parts rather than the label color.
                    clrExtent.nR = clr.R
                    clrExtent.nG = clr.G
                    clrExtent.nB = clr.B
                    clrBack = CType(clrExtent.ColorLabel.Tag, cBackColorLink)
                    clrBack.bNothing = False
                    clrExtent.ColorLabel.BackColor = clr
                    lblBack = clrBack.lblBack
                    lblBack.BackColor = clr
                    nCol = nCol + 1
                    If nCol > 9 Then
                        nRow = nRow + 1
                        nCol = 0
                    End If
                    If nRow > 5 Then Exit For
                End If
            End If
        Next rng

        ' Switches to the third tab page, index 2, so the collected colors are in view.
        Me.TabControl1.SelectedIndex = 2
    End Sub

    ''' <summary>
    ''' Returns the cell's font color for Fore or its fill color for Back, converted from Excel's
    ''' packed integer. A ColorIndex of xlColorIndexNone gives Code 100 with Value left Black, and
    ''' any other sWhere, Border included, also gives Code 100.
    ''' </summary>
    Private Function GetRangetColor(ByVal rng As Excel.Range, ByVal sWhere As String) As evnobexReturns
        Dim bpResults As New evnobexReturns
        bpResults.Value = Color.Black
        Select Case sWhere
            Case "Fore"
                If rng.Font.ColorIndex = Excel.XlColorIndex.xlColorIndexNone Then
                    bpResults.Code = 100
                Else
                    bpResults.Value = ExcelColorToVBColor(rng.Font.Color)
                End If
            Case "Back"
                If rng.Interior.ColorIndex = Excel.XlColorIndex.xlColorIndexNone Then
                    bpResults.Code = 100
                Else
                    bpResults.Value = ExcelColorToVBColor(rng.Interior.Color)
                End If
            Case Else
                bpResults.Code = 100
        End Select
        Return bpResults
    End Function

    ''' <summary>
    ''' The low byte is taken as red, the next as green and the rest as blue, peeling off 256 at a
    ''' time. For &amp;H3366FF, Mod 256 gives red &amp;HFF, the next step green &amp;H66, and what
    ''' remains is blue &amp;H33. Input must lie in 0 to &amp;HFFFFFF; otherwise a part falls
    ''' outside 0 to 255 and Color.FromArgb throws.
    ''' </summary>
    Private Function ExcelColorToVBColor(ByVal nExcelColor As Integer) As Color
        Dim nB As Integer
        Dim nG As Integer
        Dim nR As Integer

        nR = nExcelColor Mod 256
        nExcelColor = nExcelColor \ 256
        nG = nExcelColor Mod 256
        nExcelColor = nExcelColor \ 256
        nB = nExcelColor

        Return Color.FromArgb(nR, nG, nB)
    End Function

    ''' <summary>
    ''' Looks for an exact RGB match among filled slots only; cleared slots still hold their old
    ''' parts, so skipping them by bNothing is what keeps old colors from counting. Both sides are
    ''' built with Color.FromArgb, so the equality compares like with like.
    ''' </summary>
    Private Function IsExistInExtentColor(ByVal cl As Color) As Boolean
        Dim i As Integer, j As Integer
        Dim clrExtent As cExcelColor
        Dim cl0 As Color

        For i = 0 To 9
            For j = 0 To 5
                clrExtent = m_arrColorExtent(j, i)
                If Not DirectCast(clrExtent.ColorLabel.Tag, cBackColorLink).bNothing Then
                    cl0 = Color.FromArgb(clrExtent.nR, clrExtent.nG, clrExtent.nB)
                    If cl = cl0 Then
                        Return True
                    End If
                End If
            Next j
        Next i

        Return False
    End Function

    ''' <summary>
    ''' Each of the three mode buttons sets m_sMode and swaps all three images, so only the chosen
    ''' button shows its On image.
    ''' </summary>
    Private Sub btnColorFore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnColorFore.Click
        m_sMode = "Fore"
        Me.tsbtnColorFore.Image = imglstIButton.Images("ForeColorOn")
        Me.tsbtnColorBack.Image = imglstIButton.Images("BackColorOff")
        Me.tsbtnColorBorder.Image = imglstIButton.Images("BorderColorOff")
    End Sub

    Private Sub btnColorBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnColorBack.Click
        m_sMode = "Back"
        Me.tsbtnColorFore.Image = imglstIButton.Images("ForeColorOff")
        Me.tsbtnColorBack.Image = imglstIButton.Images("BackColorOn")
        Me.tsbtnColorBorder.Image = imglstIButton.Images("BorderColorOff")
    End Sub

    Private Sub tsbtnColorBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnColorBorder.Click
        m_sMode = "Border"
        Me.tsbtnColorFore.Image = imglstIButton.Images("ForeColorOff")
        Me.tsbtnColorBack.Image = imglstIButton.Images("BackColorOff")
        Me.tsbtnColorBorder.Image = imglstIButton.Images("BorderColorOn")
    End Sub

    ''' <summary>
    ''' Opens frmRulerStyle and, on OK, shows the chosen item's image and maps its list index to the
    ''' line style and weight pair used by Ctrl+arrow drawing. An index outside 0 to 12, or a
    ''' cancelled dialog, keeps the previous pair. The selected item is used as an Image, so the
    ''' dialog's list must hold images.
    ''' </summary>
    Private Sub pbxSelectedLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxSelectedLine.Click
        Dim frm As New frmRulerStyle
        Dim img As Image
        If frm.ShowDialog(Me) = DialogResult.OK Then
            img = frm.cbxLineStyle.SelectedItem
            pbxSelectedLine.Image = img
            Select Case frm.cbxLineStyle.SelectedIndex
                Case 0
                    m_nLineStyle = 1
                    m_nBorderWeight = 2
                Case 1
                    m_nLineStyle = 1
                    m_nBorderWeight = -4138
                Case 2
                    m_nLineStyle = 1
                    m_nBorderWeight = 4
                Case 3
                    m_nLineStyle = -4115
                    m_nBorderWeight = 2
                Case 4
                    m_nLineStyle = -4115
                    m_nBorderWeight = -4138
                Case 5
                    m_nLineStyle = 4
                    m_nBorderWeight = 2
                Case 6
                    m_nLineStyle = 4
                    m_nBorderWeight = -4138
                Case 7
                    m_nLineStyle = 5
                    m_nBorderWeight = 2
                Case 8
                    m_nLineStyle = 5
                    m_nBorderWeight = -4138
                Case 9
                    m_nLineStyle = -4118
                    m_nBorderWeight = 2
                Case 10
                    m_nLineStyle = -4119
                    m_nBorderWeight = 4
                Case 11
                    m_nLineStyle = 13
                    m_nBorderWeight = 2
                Case 12
                    m_nLineStyle = 13
                    m_nBorderWeight = -4138
            End Select

        End If
        ' ShowDialog does not dispose the form when it closes, so it is disposed here after its
        ' list has been read.
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Setting SuppressKeyPress to False also sets Handled to False, so the key goes on to its
    ''' normal processing and KeyPress still fires.
    ''' </summary>
    Private Sub TabControl1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TabControl1.KeyDown
        e.SuppressKeyPress = False
    End Sub

    ''' <summary>
    ''' Same as for the tab control, for the first tab page.
    ''' </summary>
    Private Sub tpColor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tpColor.KeyDown
        e.SuppressKeyPress = False
    End Sub
End Class
