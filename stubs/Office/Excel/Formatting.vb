' Stands in for the Excel object model (Microsoft.Office.Interop.Excel): what a cell holds (value,
' number format, fill, font colour and underline, borders, link, comment), how a value is shown
' (Range.Text) and the Interior, Font, Borders and Border objects over a range.
Imports System.Globalization

Namespace Microsoft.Office.Interop.Excel

    ''' One edge line. A cell keeps its left and top edges; its right edge is the left edge of the cell
    ''' to its right and its bottom edge the top edge of the cell below, so neighbours share them.
    Friend Class EdgeData
        Public LineStyle As Integer = XlLineStyle.xlContinuous
        Public Weight As Integer = XlBorderWeight.xlThin
        Public Color As Integer = 0

        Public Function Clone() As EdgeData
            Return DirectCast(Me.MemberwiseClone(), EdgeData)
        End Function
    End Class

    Friend Class CellData
        Public Value As Object
        Public Formula As String
        Public NumberFormat As String = "General"
        Public HasFill As Boolean
        Public FillColor As Integer = &HFFFFFF
        Public FontAutomatic As Boolean = True
        Public FontColor As Integer = 0
        Public Underline As Integer = XlUnderlineStyle.xlUnderlineStyleNone
        Public LeftEdge As EdgeData
        Public TopEdge As EdgeData
        Public Hyperlink As Hyperlink
        Public Comment As Comment

        Public Function Clone() As CellData
            Dim c As CellData = DirectCast(Me.MemberwiseClone(), CellData)
            If LeftEdge IsNot Nothing Then c.LeftEdge = LeftEdge.Clone()
            If TopEdge IsNot Nothing Then c.TopEdge = TopEdge.Clone()
            If Hyperlink IsNot Nothing Then c.Hyperlink = Hyperlink.Clone()
            If Comment IsNot Nothing Then c.Comment = New Comment(Comment.Sheet, Comment.Text())
            Return c
        End Function

        Public Sub CopyFormatFrom(ByVal src As CellData)
            NumberFormat = src.NumberFormat
            HasFill = src.HasFill
            FillColor = src.FillColor
            FontAutomatic = src.FontAutomatic
            FontColor = src.FontColor
            Underline = src.Underline
        End Sub
    End Class

    ''' A block of cells, rows R1..R2 and columns C1..C2.
    Friend Class XlRect
        Public R1, C1, R2, C2 As Integer

        Public Sub New(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
            Me.R1 = Math.Min(r1, r2) : Me.R2 = Math.Max(r1, r2)
            Me.C1 = Math.Min(c1, c2) : Me.C2 = Math.Max(c1, c2)
        End Sub

        Public Function Clone() As XlRect
            Return New XlRect(R1, C1, R2, C2)
        End Function

        Public ReadOnly Property Rows As Integer
            Get
                Return R2 - R1 + 1
            End Get
        End Property

        Public ReadOnly Property Cols As Integer
            Get
                Return C2 - C1 + 1
            End Get
        End Property

        Public Function Contains(ByVal r As Integer, ByVal c As Integer) As Boolean
            Return r >= R1 AndAlso r <= R2 AndAlso c >= C1 AndAlso c <= C2
        End Function

        ''' The keys of the block's cells, row by row.
        Public Iterator Function Keys() As IEnumerable(Of Long)
            For r As Integer = R1 To R2
                For c As Integer = C1 To C2
                    Yield CellKey(r, c)
                Next
            Next
        End Function
    End Class

    Friend Module XlValue
        Public Const MaxRows As Integer = 1048576
        Public Const MaxCols As Integer = 16384
        Public Const HyperlinkColor As Integer = &HC16305

        ''' Excel's 56-colour palette (ColorIndex 1..56), as RGB.
        Private ReadOnly Palette As Integer() = {
            &H0, &HFFFFFF, &HFF0000, &HFF00, &HFF, &HFFFF00, &HFF00FF, &HFFFF, &H800000, &H8000, &H80, &H808000,
            &H800080, &H8080, &HC0C0C0, &H808080, &H9999FF, &H993366, &HFFFFCC, &HCCFFFF, &H660066, &HFF8080,
            &H66CC, &HCCCCFF, &H80, &HFF00FF, &HFFFF00, &HFFFF, &H800080, &H800000, &H8080, &HFF, &HCCFF,
            &HCCFFFF, &HCCFFCC, &HFFFF99, &H99CCFF, &HFF99CC, &HCC99FF, &HFFCC99, &H3366FF, &H33CCCC, &H99CC00,
            &HFFCC00, &HFF9900, &HFF6600, &H666699, &H969696, &H3366, &H339966, &H3300, &H333300, &H993300,
            &H993366, &H333399, &H333333}

        Public Function CellKey(ByVal r As Integer, ByVal c As Integer) As Long
            Return r * 32768L + c
        End Function

        Public Function KeyRow(ByVal k As Long) As Integer
            Return CInt(k \ 32768L)
        End Function

        Public Function KeyCol(ByVal k As Long) As Integer
            Return CInt(k Mod 32768L)
        End Function

        Public Function IsGiven(ByVal o As Object) As Boolean
            Return o IsNot Nothing AndAlso Not TypeOf o Is System.Reflection.Missing
        End Function

        ''' The value all values share, or Nothing when they differ (or there are none).
        Public Function AllSame(Of T)(ByVal values As IEnumerable(Of T)) As Object
            ' When the values differ, this stub gives Nothing, while Excel reports a mixed
            ' property as Null, which reaches .NET as DBNull.Value.
            Dim result As Object = Nothing
            Dim first As Boolean = True
            For Each v As T In values
                If first Then
                    result = v
                    first = False
                ElseIf Not Object.Equals(result, v) Then
                    Return Nothing
                End If
            Next
            Return result
        End Function

        ''' A colour as COM takes it: a System.Drawing.Color or a number, kept as BGR.
        Public Function ToBgr(ByVal value As Object) As Integer
            If TypeOf value Is Color Then
                Dim c As Color = DirectCast(value, Color)
                Return c.R Or (CInt(c.G) << 8) Or (CInt(c.B) << 16)
            End If
            Return CInt(value)
        End Function

        Public Function PaletteBgr(ByVal index As Integer) As Integer
            Dim rgb As Integer = Palette(index - 1)
            Return ((rgb >> 16) And &HFF) Or (rgb And &HFF00) Or ((rgb And &HFF) << 16)
        End Function

        Public Function NearestIndex(ByVal bgr As Integer) As Integer
            Dim best As Integer = 1
            Dim bestD As Long = Long.MaxValue
            For i As Integer = 1 To Palette.Length
                Dim p As Integer = PaletteBgr(i)
                Dim d As Long = 0
                For shift As Integer = 0 To 16 Step 8
                    Dim diff As Long = ((p >> shift) And &HFF) - ((bgr >> shift) And &HFF)
                    d += diff * diff
                Next
                If d < bestD Then bestD = d : best = i
            Next
            Return best
        End Function

        Public Function ColumnNumber(ByVal letters As String) As Integer
            Dim n As Integer = 0
            For Each ch As Char In letters.ToUpperInvariant()
                n = n * 26 + (AscW(ch) - AscW("A"c) + 1)
            Next
            Return n
        End Function

        Public Function ColumnLetters(ByVal col As Integer) As String
            Dim s As String = ""
            While col > 0
                Dim m As Integer = (col - 1) Mod 26
                s = ChrW(AscW("A"c) + m) & s
                col = (col - 1) \ 26
            End While
            Return s
        End Function

        ''' A column index as the code passes it: a number or letters ("A").
        Public Function ColumnIndex(ByVal o As Object) As Integer
            If TypeOf o Is String Then
                Dim s As String = DirectCast(o, String)
                Dim n As Integer
                If Integer.TryParse(s, n) Then Return n
                Return ColumnNumber(s)
            End If
            Return CInt(o)
        End Function

        Private ReadOnly DateInputs As String() = {"yyyy/M/d", "yyyy/M/d H:mm", "yyyy/M/d H:mm:ss", "yyyy-M-d", "yyyy-M-d H:mm:ss", "yy/M/d"}

        ''' A value written to a cell, turned into what Excel keeps: Double, String, Boolean or Nothing.
        ''' Text that reads as a number or a date becomes one, unless the cell is formatted as text.
        Public Sub Store(ByVal cell As CellData, ByVal v As Object)
            cell.Formula = Nothing
            If v Is Nothing OrElse TypeOf v Is DBNull Then
                cell.Value = Nothing
            ElseIf TypeOf v Is String Then
                Dim s As String = DirectCast(v, String)
                Dim d As Double
                Dim dt As DateTime
                If s.Length = 0 Then
                    cell.Value = Nothing
                ElseIf cell.NumberFormat = "@" Then
                    cell.Value = s
                ElseIf s.StartsWith("=") Then
                    cell.Formula = s
                    cell.Value = s
                ElseIf s.StartsWith("'") Then
                    cell.Value = s.Substring(1)
                ElseIf Double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, d) AndAlso Not Double.IsNaN(d) AndAlso Not Double.IsInfinity(d) Then
                    cell.Value = d
                ElseIf DateTime.TryParseExact(s, DateInputs, CultureInfo.InvariantCulture, DateTimeStyles.None, dt) Then
                    StoreDate(cell, dt)
                Else
                    cell.Value = s
                End If
            ElseIf TypeOf v Is DateTime Then
                StoreDate(cell, DirectCast(v, DateTime))
            ElseIf TypeOf v Is Boolean Then
                cell.Value = v
            ElseIf TypeOf v Is Color Then
                cell.Value = CDbl(ToBgr(v))
            ElseIf IsNumeric(v) Then
                cell.Value = CDbl(v)
            Else
                cell.Value = v.ToString()
            End If
        End Sub

        Private Sub StoreDate(ByVal cell As CellData, ByVal dt As DateTime)
            cell.Value = dt.ToOADate()
            If cell.NumberFormat = "General" Then
                ' A date written to a General cell gets a fixed year-first format here, where
                ' Excel picks its format from the system's short date settings.
                cell.NumberFormat = If(dt.TimeOfDay.Ticks = 0, "yyyy/m/d", "yyyy/m/d h:mm")
            End If
        End Sub

        ''' The text Excel shows for a value in a given number format.
        Public Function ShowText(ByVal v As Object, ByVal fmt As String) As String
            If v Is Nothing Then Return ""
            If TypeOf v Is String Then Return DirectCast(v, String)
            If TypeOf v Is Boolean Then Return If(CBool(v), "TRUE", "FALSE")
            Dim d As Double = CDbl(v)
            ' Bracketed parts are dropped before formatting, so colours, conditions and
            ' elapsed-time codes have no effect. For 1.5, Excel's [h]:mm shows 36:00, while here
            ' it becomes h:mm and shows 12:00.
            Dim f As String = StripBrackets(If(fmt, "General"))
            If f = "General" OrElse f = "G/標準" OrElse f = "@" OrElse f.Length = 0 Then
                ' General is shown with at most ten decimals and never in scientific notation.
                ' Excel's General keeps about 11 significant digits and switches to forms such as
                ' 1E+20 for very large or small numbers.
                Return d.ToString("0.##########", CultureInfo.CurrentCulture)
            End If
            If IsDateFormat(f) Then
                Try
                    Return FormatDate(DateTime.FromOADate(d), f)
                Catch ex As ArgumentException
                    Return New String("#"c, 8)
                End Try
            End If
            Return d.ToString(f, CultureInfo.CurrentCulture)
        End Function

        Public Function IsDateFormat(ByVal fmt As String) As Boolean
            Dim plain As String = Unquoted(StripBrackets(fmt)).ToLowerInvariant()
            If plain.IndexOfAny("0#?".ToCharArray()) >= 0 Then Return False
            Return plain.IndexOfAny("ymdhsge".ToCharArray()) >= 0
        End Function

        Private Function StripBrackets(ByVal fmt As String) As String
            Return System.Text.RegularExpressions.Regex.Replace(fmt, "\[[^\]]*\]", "")
        End Function

        Private Function Unquoted(ByVal fmt As String) As String
            Return System.Text.RegularExpressions.Regex.Replace(fmt, """[^""]*""|\\.", "")
        End Function

        ''' Excel's date codes (y m d h s, ggg/e for the Japanese era, AM/PM) as a .NET format.
        Private Function FormatDate(ByVal dt As DateTime, ByVal fmt As String) As String
            Dim culture As CultureInfo = CultureInfo.CurrentCulture
            Dim lower As String = Unquoted(fmt).ToLowerInvariant()
            If lower.Contains("g") OrElse lower.Contains("e") Then
                culture = New CultureInfo("ja-JP")
                culture.DateTimeFormat.Calendar = New JapaneseCalendar()
            End If
            Dim ampm As Boolean = fmt.ToUpperInvariant().Contains("AM/PM")
            Dim sb As New System.Text.StringBuilder()
            Dim lastTime As Boolean = False
            Dim i As Integer = 0
            While i < fmt.Length
                Dim ch As Char = fmt(i)
                If ch = """"c Then
                    Dim j As Integer = fmt.IndexOf(""""c, i + 1)
                    If j < 0 Then j = fmt.Length
                    For Each lc As Char In fmt.Substring(i + 1, j - i - 1)
                        sb.Append("\"c).Append(lc)
                    Next
                    i = j + 1
                    Continue While
                End If
                If ch = "\"c AndAlso i + 1 < fmt.Length Then
                    sb.Append("\"c).Append(fmt(i + 1))
                    i += 2
                    Continue While
                End If
                If String.Compare(fmt, i, "AM/PM", 0, 5, StringComparison.OrdinalIgnoreCase) = 0 Then
                    sb.Append("tt")
                    i += 5
                    Continue While
                End If
                Dim lc2 As Char = Char.ToLowerInvariant(ch)
                Dim n As Integer = 1
                While i + n < fmt.Length AndAlso Char.ToLowerInvariant(fmt(i + n)) = lc2
                    n += 1
                End While
                Select Case lc2
                    Case "y"c
                        sb.Append(If(n <= 2, "yy", "yyyy")) : lastTime = False
                    Case "e"c
                        sb.Append(If(n = 1, "%y", "yy")) : lastTime = False
                    Case "g"c
                        sb.Append("gg") : lastTime = False
                    Case "d"c
                        sb.Append(New String("d"c, Math.Min(n, 4))) : lastTime = False
                    Case "h"c
                        sb.Append(New String(If(ampm, "h"c, "H"c), Math.Min(n, 2))) : lastTime = True
                    Case "s"c
                        sb.Append(New String("s"c, Math.Min(n, 2))) : lastTime = True
                    Case "m"c
                        Dim rest As String = lower.Substring(Math.Min(lower.Length, i + n))
                        Dim nextIsSecond As Boolean = rest.TrimStart(":"c, " "c).StartsWith("s")
                        If n <= 2 AndAlso (lastTime OrElse nextIsSecond) Then
                            sb.Append(New String("m"c, n))
                        Else
                            ' Month codes longer than four letters are cut to MMMM, so mmmmm shows
                            ' the full month name here, where Excel shows only its first letter.
                            sb.Append(New String("M"c, Math.Min(n, 4)))
                        End If
                    Case Else
                        For k As Integer = 1 To n
                            If Char.IsLetter(ch) OrElse ch = "/"c OrElse ch = ":"c OrElse ch = "%"c Then sb.Append("\"c)
                            sb.Append(ch)
                        Next
                End Select
                i += n
            End While
            Return dt.ToString(sb.ToString(), culture)
        End Function
    End Module

    Public Class Interior
        Private ReadOnly m_Range As Range

        Friend Sub New(ByVal range As Range)
            m_Range = range
        End Sub

        Public Property Color As Object
            Get
                Return m_Range.Common(Function(c) If(c Is Nothing OrElse Not c.HasFill, &HFFFFFF, c.FillColor))
            End Get
            Set(ByVal value As Object)
                Dim bgr As Integer = ToBgr(value)
                m_Range.ForEachCell(Sub(c)
                                        If bgr = XlColorIndex.xlColorIndexNone Then
                                            c.HasFill = False
                                        Else
                                            c.HasFill = True
                                            c.FillColor = bgr
                                        End If
                                    End Sub)
            End Set
        End Property

        Public Property ColorIndex As Object
            Get
                Return m_Range.Common(Function(c) If(c Is Nothing OrElse Not c.HasFill, CInt(XlColorIndex.xlColorIndexNone), NearestIndex(c.FillColor)))
            End Get
            Set(ByVal value As Object)
                Dim n As Integer = CInt(value)
                m_Range.ForEachCell(Sub(c)
                                        ' Any index outside 1..56 just removes the fill here.
                                        ' Excel raises an error for a number that is neither a
                                        ' palette index nor xlColorIndexNone or
                                        ' xlColorIndexAutomatic.
                                        c.HasFill = n >= 1 AndAlso n <= 56
                                        If c.HasFill Then c.FillColor = PaletteBgr(n)
                                    End Sub)
            End Set
        End Property
    End Class

    Public Class Font
        Private ReadOnly m_Range As Range

        Friend Sub New(ByVal range As Range)
            m_Range = range
        End Sub

        Public Property Color As Object
            Get
                Return m_Range.Common(Function(c) If(c Is Nothing, 0, c.FontColor))
            End Get
            Set(ByVal value As Object)
                Dim bgr As Integer = ToBgr(value)
                m_Range.ForEachCell(Sub(c)
                                        c.FontAutomatic = False
                                        c.FontColor = bgr
                                    End Sub)
            End Set
        End Property

        Public Property ColorIndex As Object
            Get
                Return m_Range.Common(Function(c) If(c Is Nothing OrElse c.FontAutomatic, CInt(XlColorIndex.xlColorIndexAutomatic), NearestIndex(c.FontColor)))
            End Get
            Set(ByVal value As Object)
                Dim n As Integer = CInt(value)
                m_Range.ForEachCell(Sub(c)
                                        ' Likewise, any index outside 1..56 makes the font
                                        ' automatic here, without the error Excel raises for other
                                        ' out-of-range numbers.
                                        c.FontAutomatic = Not (n >= 1 AndAlso n <= 56)
                                        c.FontColor = If(c.FontAutomatic, 0, PaletteBgr(n))
                                    End Sub)
            End Set
        End Property

        Public Property Underline As Object
            Get
                Return m_Range.Common(Function(c) If(c Is Nothing, CInt(XlUnderlineStyle.xlUnderlineStyleNone), c.Underline))
            End Get
            Set(ByVal value As Object)
                Dim n As Integer = CInt(value)
                m_Range.ForEachCell(Sub(c) c.Underline = n)
            End Set
        End Property
    End Class

    Public Class Borders
        Private ReadOnly m_Range As Range

        Friend Sub New(ByVal range As Range)
            m_Range = range
        End Sub

        ''' <summary>
        ''' This Borders offers only Item. Excel's Borders also has collection-wide LineStyle,
        ''' Weight, Color and Count.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As XlBordersIndex) As Border
            Get
                Return New Border(m_Range, Index)
            End Get
        End Property
    End Class

    Public Class Border
        Private ReadOnly m_Range As Range
        Private ReadOnly m_Index As XlBordersIndex

        Friend Sub New(ByVal range As Range, ByVal index As XlBordersIndex)
            m_Range = range
            m_Index = index
        End Sub

        Public Property LineStyle As Object
            Get
                Return Common(Function(e) If(e Is Nothing, CInt(XlLineStyle.xlLineStyleNone), e.LineStyle))
            End Get
            Set(ByVal value As Object)
                Dim n As Integer = CInt(value)
                Apply(Function(e)
                          If n = XlLineStyle.xlLineStyleNone Then Return Nothing
                          e.LineStyle = n
                          Return e
                      End Function)
            End Set
        End Property

        Public Property Weight As Object
            Get
                Return Common(Function(e) If(e Is Nothing, CInt(XlBorderWeight.xlThin), e.Weight))
            End Get
            Set(ByVal value As Object)
                Dim n As Integer = CInt(value)
                Apply(Function(e)
                          e.Weight = n
                          Return e
                      End Function)
            End Set
        End Property

        Public Property Color As Object
            Get
                Return Common(Function(e) If(e Is Nothing, 0, e.Color))
            End Get
            Set(ByVal value As Object)
                Dim bgr As Integer = ToBgr(value)
                Apply(Function(e)
                          e.Color = bgr
                          Return e
                      End Function)
            End Set
        End Property

        ''' Each stored edge of this border: the cell holding it and whether it is the left edge.
        Private Iterator Function Edges() As IEnumerable(Of KeyValuePair(Of Long, Boolean))
            For Each a As XlRect In m_Range.ClippedAreas()
                Select Case m_Index
                    Case XlBordersIndex.xlEdgeTop
                        For c As Integer = a.C1 To a.C2 : Yield Edge(a.R1, c, False) : Next
                    Case XlBordersIndex.xlEdgeBottom
                        For c As Integer = a.C1 To a.C2 : Yield Edge(a.R2 + 1, c, False) : Next
                    Case XlBordersIndex.xlEdgeLeft
                        For r As Integer = a.R1 To a.R2 : Yield Edge(r, a.C1, True) : Next
                    Case XlBordersIndex.xlEdgeRight
                        For r As Integer = a.R1 To a.R2 : Yield Edge(r, a.C2 + 1, True) : Next
                    Case XlBordersIndex.xlInsideVertical
                        For r As Integer = a.R1 To a.R2
                            For c As Integer = a.C1 + 1 To a.C2 : Yield Edge(r, c, True) : Next
                        Next
                    Case XlBordersIndex.xlInsideHorizontal
                        For r As Integer = a.R1 + 1 To a.R2
                            For c As Integer = a.C1 To a.C2 : Yield Edge(r, c, False) : Next
                        Next
                End Select
            Next
        End Function

        Private Shared Function Edge(ByVal r As Integer, ByVal c As Integer, ByVal left As Boolean) As KeyValuePair(Of Long, Boolean)
            Return New KeyValuePair(Of Long, Boolean)(CellKey(r, c), left)
        End Function

        Private Function Common(ByVal pick As Func(Of EdgeData, Integer)) As Object
            Return AllSame(Edges().Select(Function(kv)
                                              Dim cell As CellData = m_Range.Worksheet.CellAt(kv.Key)
                                              Return pick(If(cell Is Nothing, Nothing, If(kv.Value, cell.LeftEdge, cell.TopEdge)))
                                          End Function))
        End Function

        Private Sub Apply(ByVal change As Func(Of EdgeData, EdgeData))
            For Each kv As KeyValuePair(Of Long, Boolean) In Edges().ToList()
                Dim cell As CellData = m_Range.Worksheet.EnsureCellAt(kv.Key)
                Dim e As EdgeData = If(kv.Value, cell.LeftEdge, cell.TopEdge)
                e = change(If(e Is Nothing, New EdgeData(), e.Clone()))
                If kv.Value Then cell.LeftEdge = e Else cell.TopEdge = e
            Next
        End Sub
    End Class

End Namespace
