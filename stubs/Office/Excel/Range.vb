' Stands in for the Excel object model (Microsoft.Office.Interop.Excel): Range (one or more blocks of
' cells on a sheet, or its rows or columns) and Areas. A range made before rows or columns are
' inserted or deleted moves with its cells, as Excel's do.
Namespace Microsoft.Office.Interop.Excel

    Friend Enum RangeMode
        Cells
        Rows
        Columns
    End Enum

    Partial Public Class Range
        Implements IEnumerable
        Private ReadOnly m_Sheet As Worksheet
        Private ReadOnly m_Areas As List(Of XlRect)
        Private ReadOnly m_Mode As RangeMode
        Private m_Gen As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal area As XlRect, Optional ByVal mode As RangeMode = RangeMode.Cells)
            Me.New(sheet, New List(Of XlRect) From {area}, mode)
        End Sub

        Friend Sub New(ByVal sheet As Worksheet, ByVal areas As List(Of XlRect), Optional ByVal mode As RangeMode = RangeMode.Cells)
            m_Sheet = sheet
            m_Areas = areas
            m_Mode = mode
            m_Gen = sheet.Ops.Count
        End Sub

#Region "helpers"
        ''' The blocks, brought up to date with the sheet's inserts and deletes.
        Friend ReadOnly Property AreaList As List(Of XlRect)
            Get
                While m_Gen < m_Sheet.Ops.Count
                    For Each a As XlRect In m_Areas
                        m_Sheet.Ops(m_Gen).ApplyTo(a)
                    Next
                    m_Gen += 1
                End While
                Return m_Areas
            End Get
        End Property

        Private ReadOnly Property First As XlRect
            Get
                Return AreaList(0)
            End Get
        End Property

        Private Function Copied(ByVal mode As RangeMode) As Range
            Return New Range(m_Sheet, AreaList.Select(Function(a) a.Clone()).ToList(), mode)
        End Function

        Friend Function Holds(ByVal r As Integer, ByVal c As Integer) As Boolean
            Return AreaList.Any(Function(a) a.Contains(r, c))
        End Function

        ''' The blocks, with whole rows or columns cut down to the part of the sheet in use.
        Friend Function ClippedAreas() As List(Of XlRect)
            ' Blocks over a million cells are cut to the sheet's StoredExtent, so a format set on
            ' whole columns or rows reaches only cells up to the used area. In Excel such a format
            ' covers the whole column or row, including cells filled later.
            Dim list As New List(Of XlRect)
            Dim ext As XlRect = Nothing
            For Each a As XlRect In AreaList
                If CLng(a.Rows) * a.Cols <= 1000000L Then
                    list.Add(a)
                Else
                    If ext Is Nothing Then ext = m_Sheet.StoredExtent()
                    list.Add(New XlRect(a.R1, a.C1, Math.Min(a.R2, Math.Max(ext.R2, a.R1)), Math.Min(a.C2, Math.Max(ext.C2, a.C1))))
                End If
            Next
            Return list
        End Function

        Friend Sub ForEachCell(ByVal action As Action(Of CellData))
            For Each a As XlRect In ClippedAreas()
                For r As Integer = a.R1 To a.R2
                    For c As Integer = a.C1 To a.C2
                        action(m_Sheet.EnsureCell(r, c))
                    Next
                Next
            Next
        End Sub

        ''' The value all cells share, or Nothing when they differ.
        Friend Function Common(Of T)(ByVal pick As Func(Of CellData, T)) As Object
            Return AllSame(ClippedAreas().SelectMany(Function(a) a.Keys()).Select(Function(k) pick(m_Sheet.CellAt(k))))
        End Function

        Private Function HasValue(ByVal r As Integer, ByVal c As Integer) As Boolean
            If r < 1 OrElse c < 1 OrElse r > MaxRows OrElse c > MaxCols Then Return False
            Dim cell As CellData = m_Sheet.CellAt(r, c)
            Return cell IsNot Nothing AndAlso cell.Value IsNot Nothing
        End Function

        Private Function CellRange(ByVal r As Integer, ByVal c As Integer) As Range
            If r < 1 OrElse c < 1 OrElse r > MaxRows OrElse c > MaxCols Then Throw New System.Runtime.InteropServices.COMException("Application-defined or object-defined error")
            Return New Range(m_Sheet, New XlRect(r, c, r, c))
        End Function

        Private Function ValueArray(ByVal pick As Func(Of CellData, Object)) As Object
            Dim a As XlRect = First
            If AreaList.Count = 1 AndAlso a.Rows = 1 AndAlso a.Cols = 1 Then Return pick(m_Sheet.CellAt(a.R1, a.C1))
            Dim arr As Array = Array.CreateInstance(GetType(Object), New Integer() {a.Rows, a.Cols}, New Integer() {1, 1})
            For r As Integer = a.R1 To a.R2
                For c As Integer = a.C1 To a.C2
                    arr.SetValue(pick(m_Sheet.CellAt(r, c)), r - a.R1 + 1, c - a.C1 + 1)
                Next
            Next
            Return arr
        End Function

        Private Sub StoreValue(ByVal value As Object)
            If TypeOf value Is Array AndAlso DirectCast(value, Array).Rank <= 2 Then
                Dim arr As Array = DirectCast(value, Array)
                Dim a As XlRect = First
                For r As Integer = a.R1 To a.R2
                    For c As Integer = a.C1 To a.C2
                        Dim i As Integer = r - a.R1, j As Integer = c - a.C1
                        Dim v As Object
                        If arr.Rank = 1 Then
                            v = If(j < arr.Length, arr.GetValue(arr.GetLowerBound(0) + j), Nothing)
                        ElseIf i < arr.GetLength(0) AndAlso j < arr.GetLength(1) Then
                            v = arr.GetValue(arr.GetLowerBound(0) + i, arr.GetLowerBound(1) + j)
                        Else
                            v = Nothing
                        End If
                        Store(m_Sheet.EnsureCell(r, c), v)
                    Next
                Next
            Else
                ForEachCell(Sub(cell) Store(cell, value))
            End If
        End Sub

        Private Shared Function TextWidth(ByVal s As String) As Double
            Dim widest As Double = 0
            For Each line As String In s.Replace(vbCr, "").Split(ChrW(10))
                Dim w As Double = 0
                For Each ch As Char In line
                    w += If(AscW(ch) > &HFF AndAlso Not (AscW(ch) >= &HFF61 AndAlso AscW(ch) <= &HFF9F), 2.0, 1.0)
                Next
                widest = Math.Max(widest, w)
            Next
            Return widest
        End Function

        Private Function IsWholeRows(ByVal a As XlRect) As Boolean
            Return a.C1 = 1 AndAlso a.C2 = MaxCols
        End Function

        Private Function IsWholeColumns(ByVal a As XlRect) As Boolean
            Return a.R1 = 1 AndAlso a.R2 = MaxRows
        End Function

        Private Shared Function Compare(ByVal x As Object, ByVal y As Object, ByVal matchCase As Boolean) As Integer
            Dim rank As Func(Of Object, Integer) = Function(v) If(TypeOf v Is Double, 0, If(TypeOf v Is String, 1, 2))
            If rank(x) <> rank(y) Then Return rank(x).CompareTo(rank(y))
            If TypeOf x Is String Then
                Return String.Compare(CStr(x), CStr(y), If(matchCase, StringComparison.CurrentCulture, StringComparison.CurrentCultureIgnoreCase))
            End If
            Return DirectCast(x, IComparable).CompareTo(y)
        End Function
#End Region

        Public ReadOnly Property Worksheet As Worksheet
            Get
                Return m_Sheet
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return First.R1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return First.C1
            End Get
        End Property

        ''' Cells counted (or rows, or columns, for a Rows or Columns range).
        Public ReadOnly Property Count As Integer
            Get
                Select Case m_Mode
                    Case RangeMode.Rows : Return First.Rows
                    Case RangeMode.Columns : Return First.Cols
                End Select
                Return CInt(AreaList.Sum(Function(a) CLng(a.Rows) * a.Cols))
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return Copied(RangeMode.Cells)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return Copied(RangeMode.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return Copied(RangeMode.Columns)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(m_Sheet, AreaList.Select(Function(a) New XlRect(a.R1, 1, a.R2, MaxCols)).ToList(), RangeMode.Rows)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(m_Sheet, AreaList.Select(Function(a) New XlRect(1, a.C1, MaxRows, a.C2)).ToList(), RangeMode.Columns)
            End Get
        End Property

        Public ReadOnly Property Areas As Areas
            Get
                Return New Areas(m_Sheet, AreaList)
            End Get
        End Property

        ''' Item(row, column) counts from the range's top-left cell; the column may be letters. With
        ''' one index it counts cells across rows, or rows, or columns.
        Default Public ReadOnly Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Range
            Get
                Dim a As XlRect = First
                If IsGiven(ColumnIndex) Then
                    Return CellRange(a.R1 + CInt(RowIndex) - 1, a.C1 + XlValue.ColumnIndex(ColumnIndex) - 1)
                End If
                Dim n As Integer = CInt(RowIndex)
                Select Case m_Mode
                    Case RangeMode.Rows
                        Return New Range(m_Sheet, New XlRect(a.R1 + n - 1, a.C1, a.R1 + n - 1, a.C2), RangeMode.Rows)
                    Case RangeMode.Columns
                        Return New Range(m_Sheet, New XlRect(a.R1, a.C1 + n - 1, a.R2, a.C1 + n - 1), RangeMode.Columns)
                End Select
                Return CellRange(a.R1 + (n - 1) \ a.Cols, a.C1 + (n - 1) Mod a.Cols)
            End Get
        End Property

        Public ReadOnly Property Offset(Optional ByVal RowOffset As Object = Nothing, Optional ByVal ColumnOffset As Object = Nothing) As Range
            Get
                Dim dr As Integer = If(IsGiven(RowOffset), CInt(RowOffset), 0)
                Dim dc As Integer = If(IsGiven(ColumnOffset), CInt(ColumnOffset), 0)
                Dim moved As New List(Of XlRect)
                For Each a As XlRect In AreaList
                    If a.R1 + dr < 1 OrElse a.C1 + dc < 1 OrElse a.R2 + dr > MaxRows OrElse a.C2 + dc > MaxCols Then
                        Throw New System.Runtime.InteropServices.COMException("Application-defined or object-defined error")
                    End If
                    moved.Add(New XlRect(a.R1 + dr, a.C1 + dc, a.R2 + dr, a.C2 + dc))
                Next
                Return New Range(m_Sheet, moved, m_Mode)
            End Get
        End Property

        Public ReadOnly Property Address(Optional ByVal RowAbsolute As Object = True, Optional ByVal ColumnAbsolute As Object = True, Optional ByVal ReferenceStyle As Object = XlReferenceStyle.xlA1, Optional ByVal External As Object = False, Optional ByVal RelativeTo As Object = Nothing) As String
            Get
                Dim rowAbs As Boolean = Not IsGiven(RowAbsolute) OrElse CBool(RowAbsolute)
                Dim colAbs As Boolean = Not IsGiven(ColumnAbsolute) OrElse CBool(ColumnAbsolute)
                ' The R1C1 form is always absolute here, since RowAbsolute, ColumnAbsolute and
                ' RelativeTo are not used. Whole rows or columns come out cell to cell
                ' (R1C1:R1C16384), where Excel gives relative forms such as R[1]C[2] and short
                ' forms such as R1.
                Dim r1c1 As Boolean = IsGiven(ReferenceStyle) AndAlso CInt(ReferenceStyle) = XlReferenceStyle.xlR1C1
                Dim rp As String = If(rowAbs, "$", ""), cp As String = If(colAbs, "$", "")
                Dim parts As New List(Of String)
                For Each a As XlRect In AreaList
                    If r1c1 Then
                        Dim one As String = "R" & a.R1 & "C" & a.C1
                        parts.Add(If(a.Rows = 1 AndAlso a.Cols = 1, one, one & ":R" & a.R2 & "C" & a.C2))
                    ElseIf IsWholeRows(a) Then
                        parts.Add(rp & a.R1 & ":" & rp & a.R2)
                    ElseIf IsWholeColumns(a) Then
                        parts.Add(cp & ColumnLetters(a.C1) & ":" & cp & ColumnLetters(a.C2))
                    Else
                        Dim one As String = cp & ColumnLetters(a.C1) & rp & a.R1
                        parts.Add(If(a.Rows = 1 AndAlso a.Cols = 1, one, one & ":" & cp & ColumnLetters(a.C2) & rp & a.R2))
                    End If
                Next
                Dim text As String = String.Join(",", parts)
                ' The sheet part is never quoted here. Excel quotes it when the sheet name needs
                ' it, as in '[Book]My Sheet'!$A$1.
                If IsGiven(External) AndAlso CBool(External) Then text = "[" & m_Sheet.Book.Name & "]" & m_Sheet.Name & "!" & text
                Return text
            End Get
        End Property

        ''' One cell's value as Excel keeps it (Double, String, Boolean or Nothing); for more cells a
        ''' 1-based two-dimensional array.
        Public Property Value2 As Object
            Get
                Return ValueArray(Function(c) If(c Is Nothing, Nothing, c.Value))
            End Get
            Set(ByVal value As Object)
                StoreValue(value)
            End Set
        End Property

        ''' As Value2, but a date-formatted number comes back as a Date.
        Public Property Value As Object
            Get
                Return ValueArray(Function(c)
                                      If c Is Nothing Then Return Nothing
                                      ' Only dates are converted. Excel's Value also gives Decimal
                                      ' (Currency) for currency-formatted cells, which come back
                                      ' here as Double.
                                      If TypeOf c.Value Is Double AndAlso IsDateFormat(c.NumberFormat) Then Return DateTime.FromOADate(CDbl(c.Value))
                                      Return c.Value
                                  End Function)
            End Get
            Set(ByVal value As Object)
                StoreValue(value)
            End Set
        End Property

        Public ReadOnly Property Text As Object
            Get
                ' Column width plays no part, so text too wide for its column never turns into
                ' #### as in Excel. A formula cell shows its formula text, not a result.
                Return Common(Function(c) If(c Is Nothing, "", If(c.Formula, ShowText(c.Value, c.NumberFormat))))
            End Get
        End Property

        Public Property Formula As Object
            Get
                Return ValueArray(Function(c)
                                      If c Is Nothing Then Return ""
                                      If c.Formula IsNot Nothing Then Return c.Formula
                                      Return ShowText(c.Value, "General")
                                  End Function)
            End Get
            Set(ByVal value As Object)
                StoreValue(value)
            End Set
        End Property

        Public Property NumberFormat As Object
            Get
                Return Common(Function(c) If(c Is Nothing, "General", c.NumberFormat))
            End Get
            Set(ByVal value As Object)
                Dim f As String = CStr(value)
                ForEachCell(Sub(c) c.NumberFormat = f)
            End Set
        End Property

        Public Property NumberFormatLocal As Object
            Get
                ' NumberFormatLocal is the same as NumberFormat here. Excel gives the format in
                ' the user's language, such as G/標準 for General in Japanese.
                Return NumberFormat
            End Get
            Set(ByVal value As Object)
                NumberFormat = value
            End Set
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(Me)
            End Get
        End Property

        Public ReadOnly Property Hyperlinks As Hyperlinks
            Get
                Return New Hyperlinks(Me)
            End Get
        End Property

        ''' The width of the range's columns, or Nothing when they differ.
        Public Property ColumnWidth As Object
            Get
                Return AllSame(AreaList.SelectMany(Function(a) Enumerable.Range(a.C1, a.Cols)).Select(Function(c) m_Sheet.ColumnWidthOf(c)))
            End Get
            Set(ByVal value As Object)
                For Each a As XlRect In AreaList
                    m_Sheet.SetColumnWidth(a.C1, a.C2, CDbl(value))
                Next
            End Set
        End Property

        ''' The height of the range's rows, or Nothing when they differ.
        Public Property RowHeight As Object
            Get
                Return AllSame(ClippedAreas().SelectMany(Function(a) Enumerable.Range(a.R1, a.Rows)).Select(Function(r) m_Sheet.RowHeightOf(r)))
            End Get
            Set(ByVal value As Object)
                For Each a As XlRect In AreaList
                    m_Sheet.SetRowHeight(a.R1, a.R2, CDbl(value))
                Next
            End Set
        End Property

        ''' Selects the range; its sheet must be the active one.
        Public Sub [Select]()
            If Not m_Sheet.IsActive() Then Throw New System.Runtime.InteropServices.COMException("Select method of Range class failed")
            m_Sheet.Selected = AreaList.Select(Function(a) a.Clone()).ToList()
            m_Sheet.ActiveRow = First.R1
            m_Sheet.ActiveCol = First.C1
        End Sub

        ''' Makes a cell inside the selection the active cell; otherwise selects the range.
        Public Sub Activate()
            Dim a As XlRect = First
            If Count = 1 AndAlso m_Sheet.IsActive() AndAlso m_Sheet.Selected.Any(Function(s) s.Contains(a.R1, a.C1)) Then
                m_Sheet.ActiveRow = a.R1
                m_Sheet.ActiveCol = a.C1
            Else
                [Select]()
            End If
        End Sub

        Public Sub Copy(Optional ByVal Destination As Object = Nothing)
            CopyOrCut(Destination, False)
        End Sub

        Public Sub Cut(Optional ByVal Destination As Object = Nothing)
            CopyOrCut(Destination, True)
        End Sub

        ''' Copies (or moves) the range to Destination, or leaves it waiting to be pasted.
        Private Sub CopyOrCut(ByVal destination As Object, ByVal cut As Boolean)
            If IsGiven(destination) Then
                m_Sheet.Book.App.CopyBlock(Me, DirectCast(destination, Range), XlPasteType.xlPasteAll, False, False, cut)
            Else
                m_Sheet.Book.App.SetClip(Me, cut)
            End If
        End Sub

        Public Sub PasteSpecial(Optional ByVal Paste As Object = XlPasteType.xlPasteAll, Optional ByVal Operation As Object = XlPasteSpecialOperation.xlPasteSpecialOperationNone, Optional ByVal SkipBlanks As Object = False, Optional ByVal Transpose As Object = False)
            ' Operation is not passed on, so no arithmetic paste is done, where Excel adds,
            ' subtracts, multiplies or divides into the destination when Operation asks for it.
            Dim kind As Integer = If(IsGiven(Paste), CInt(Paste), XlPasteType.xlPasteAll)
            m_Sheet.Book.App.PasteTo(Me, kind, IsGiven(SkipBlanks) AndAlso CBool(SkipBlanks), IsGiven(Transpose) AndAlso CBool(Transpose), True)
        End Sub

        ''' Inserts blank cells in the range's place; whole rows and columns push the rest of the
        ''' sheet, other blocks push down or right (by Shift, or by the block's shape).
        Public Sub Insert(Optional ByVal Shift As Object = Nothing, Optional ByVal CopyOrigin As Object = Nothing)
            ' Only the first block is used, and CopyOrigin is not read. Excel uses CopyOrigin to
            ' choose whether the new cells take their format from above or left, or from below or
            ' right.
            Dim a As XlRect = First.Clone()
            If IsWholeRows(a) Then
                m_Sheet.Shift(True, a.R1, a.Rows, 1, MaxCols)
            ElseIf IsWholeColumns(a) Then
                m_Sheet.Shift(False, a.C1, a.Cols, 1, MaxRows)
            ElseIf If(IsGiven(Shift), CInt(Shift) = XlInsertShiftDirection.xlShiftToRight, a.Rows > a.Cols) Then
                m_Sheet.Shift(False, a.C1, a.Cols, a.R1, a.R2)
            Else
                m_Sheet.Shift(True, a.R1, a.Rows, a.C1, a.C2)
            End If
        End Sub

        ''' Deletes the range's cells; whole rows and columns close up the sheet, other blocks pull
        ''' cells up or left (by Shift, or by the block's shape).
        Public Sub Delete(Optional ByVal Shift As Object = Nothing)
            For Each a As XlRect In AreaList.Select(Function(x) x.Clone()).OrderByDescending(Function(x) x.R1).ThenByDescending(Function(x) x.C1).ToList()
                If IsWholeRows(a) Then
                    m_Sheet.Shift(True, a.R1, -a.Rows, 1, MaxCols)
                ElseIf IsWholeColumns(a) Then
                    m_Sheet.Shift(False, a.C1, -a.Cols, 1, MaxRows)
                ElseIf If(IsGiven(Shift), CInt(Shift) = XlDeleteShiftDirection.xlShiftToLeft, a.Rows > a.Cols) Then
                    m_Sheet.Shift(False, a.C1, -a.Cols, a.R1, a.R2)
                Else
                    m_Sheet.Shift(True, a.R1, -a.Rows, a.C1, a.C2)
                End If
            Next
        End Sub

        ''' Fits the heights of a Rows range, or the widths of a Columns range, to the text in them.
        Public Sub AutoFit()
            If m_Mode = RangeMode.Cells Then Throw New System.Runtime.InteropServices.COMException("AutoFit method of Range class failed")
            Dim byRow As Boolean = m_Mode = RangeMode.Rows
            For Each a As XlRect In ClippedAreas()
                Dim sizes As New Dictionary(Of Integer, Double)
                For Each k As Long In m_Sheet.StoredKeys()
                    Dim r As Integer = KeyRow(k), c As Integer = KeyCol(k)
                    If Not a.Contains(r, c) Then Continue For
                    Dim cell As CellData = m_Sheet.CellAt(k)
                    If cell.Value Is Nothing Then Continue For
                    Dim text As String = If(cell.Formula, ShowText(cell.Value, cell.NumberFormat))
                    ' Sizes are estimated, not measured from the font. A row gets StandardHeight
                    ' per line of text, and a column gets one unit per character, two for wide
                    ' characters other than half-width katakana. Excel measures the rendered text.
                    Dim size As Double = If(byRow, (text.Length - text.Replace(vbLf, "").Length + 1) * m_Sheet.StandardHeight, TextWidth(text))
                    Dim at As Integer = If(byRow, r, c)
                    Dim old As Double
                    If Not sizes.TryGetValue(at, old) OrElse size > old Then sizes(at) = size
                Next
                For p As Integer = If(byRow, a.R1, a.C1) To If(byRow, a.R2, a.C2)
                    Dim size As Double
                    If byRow Then
                        m_Sheet.SetRowHeight(p, p, If(sizes.TryGetValue(p, size), size, m_Sheet.StandardHeight))
                    Else
                        m_Sheet.SetColumnWidth(p, p, If(sizes.TryGetValue(p, size), Math.Min(255, Math.Round(size + 0.71, 2)), m_Sheet.StandardWidth))
                    End If
                Next
            Next
        End Sub

        ''' The block of filled cells around the range's first cell, bounded by empty rows and
        ''' columns.
        Public ReadOnly Property CurrentRegion As Range
            Get
                Dim a As New XlRect(First.R1, First.C1, First.R1, First.C1)
                Dim grown As Boolean = True
                While grown
                    grown = False
                    For c As Integer = a.C1 - 1 To a.C2 + 1
                        If a.R1 > 1 AndAlso HasValue(a.R1 - 1, c) Then a.R1 -= 1 : grown = True : Exit For
                    Next
                    For c As Integer = a.C1 - 1 To a.C2 + 1
                        If a.R2 < MaxRows AndAlso HasValue(a.R2 + 1, c) Then a.R2 += 1 : grown = True : Exit For
                    Next
                    For r As Integer = a.R1 - 1 To a.R2 + 1
                        If a.C1 > 1 AndAlso HasValue(r, a.C1 - 1) Then a.C1 -= 1 : grown = True : Exit For
                    Next
                    For r As Integer = a.R1 - 1 To a.R2 + 1
                        If a.C2 < MaxCols AndAlso HasValue(r, a.C2 + 1) Then a.C2 += 1 : grown = True : Exit For
                    Next
                End While
                Return New Range(m_Sheet, a)
            End Get
        End Property

        ''' Finds the next cell after After (by default the first cell, which then comes last) whose
        ''' shown text holds What; the settings stay for FindNext.
        Public Function Find(ByVal What As Object, Optional ByVal After As Object = Nothing, Optional ByVal LookIn As Object = Nothing, Optional ByVal LookAt As Object = Nothing, Optional ByVal SearchOrder As Object = Nothing, Optional ByVal SearchDirection As Object = XlSearchDirection.xlNext, Optional ByVal MatchCase As Object = Nothing, Optional ByVal MatchByte As Object = Nothing, Optional ByVal SearchFormat As Object = Nothing) As Range
            ' SearchFormat is not read here, where Excel uses it to match cells by the format set
            ' in Application.FindFormat.
            Dim app As _Application = m_Sheet.Book.App
            app.FindWhat = CStr(What)
            If IsGiven(LookIn) Then app.FindLookIn = CInt(LookIn)
            If IsGiven(LookAt) Then app.FindLookAt = CInt(LookAt)
            If IsGiven(SearchOrder) Then app.FindOrder = CInt(SearchOrder)
            If IsGiven(MatchCase) Then app.FindMatchCase = CBool(MatchCase)
            If IsGiven(MatchByte) Then app.FindMatchByte = CBool(MatchByte)
            Dim backward As Boolean = IsGiven(SearchDirection) AndAlso CInt(SearchDirection) = XlSearchDirection.xlPrevious
            Return Seek(After, backward)
        End Function

        Public Function FindNext(Optional ByVal After As Object = Nothing) As Range
            Return Seek(After, False)
        End Function

        Private Function Seek(ByVal after As Object, ByVal backward As Boolean) As Range
            Dim app As _Application = m_Sheet.Book.App
            Dim byCols As Boolean = app.FindOrder = XlSearchOrder.xlByColumns
            Dim order As Func(Of Integer, Integer, Long) = Function(r, c) If(byCols, c * 2000000L + r, r * 20000L + c)
            Dim what As String = app.FindWhat
            ' Without MatchByte, both texts are folded with Unicode FormKC, which also folds
            ' ligatures and circled digits. Excel's MatchByte only lets double-byte characters
            ' match their single-byte equivalents.
            If Not app.FindMatchByte Then what = what.Normalize(System.Text.NormalizationForm.FormKC)
            Dim hits As New List(Of KeyValuePair(Of Long, Long))
            For Each k As Long In m_Sheet.StoredKeys()
                Dim r As Integer = KeyRow(k), c As Integer = KeyCol(k)
                If Not Holds(r, c) Then Continue For
                Dim cell As CellData = m_Sheet.CellAt(k)
                If cell.Value Is Nothing Then Continue For
                Dim text As String = If(app.FindLookIn = XlFindLookIn.xlFormulas AndAlso cell.Formula IsNot Nothing, cell.Formula, If(cell.Formula, ShowText(cell.Value, cell.NumberFormat)))
                If Not app.FindMatchByte Then text = text.Normalize(System.Text.NormalizationForm.FormKC)
                Dim cmp As StringComparison = If(app.FindMatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
                Dim match As Boolean = If(app.FindLookAt = XlLookAt.xlWhole, String.Equals(text, what, cmp), text.IndexOf(what, cmp) >= 0)
                If match Then hits.Add(New KeyValuePair(Of Long, Long)(order(r, c), k))
            Next
            If hits.Count = 0 Then Return Nothing
            hits.Sort(Function(x, y) x.Key.CompareTo(y.Key))
            Dim start As Range = If(IsGiven(after), DirectCast(after, Range), Me.Item(1, 1))
            Dim from As Long = order(start.Row, start.Column)
            Dim pick As KeyValuePair(Of Long, Long)
            If backward Then
                pick = hits.LastOrDefault(Function(h) h.Key < from)
                If pick.Value = 0 Then pick = hits(hits.Count - 1)
            Else
                pick = hits.FirstOrDefault(Function(h) h.Key > from)
                If pick.Value = 0 Then pick = hits(0)
            End If
            Return CellRange(KeyRow(pick.Value), KeyCol(pick.Value))
        End Function

        ''' Sorts the rows of the range (or its columns, for xlSortRows) by up to three keys; blanks go
        ''' last. The cells move with their formats.
        Public Sub Sort(Optional ByVal Key1 As Object = Nothing, Optional ByVal Order1 As Object = XlSortOrder.xlAscending, Optional ByVal Key2 As Object = Nothing, Optional ByVal Type As Object = Nothing, Optional ByVal Order2 As Object = XlSortOrder.xlAscending, Optional ByVal Key3 As Object = Nothing, Optional ByVal Order3 As Object = XlSortOrder.xlAscending, Optional ByVal Header As Object = XlYesNoGuess.xlNo, Optional ByVal OrderCustom As Object = Nothing, Optional ByVal MatchCase As Object = False, Optional ByVal Orientation As Object = XlSortOrientation.xlSortColumns, Optional ByVal SortMethod As Object = Nothing, Optional ByVal DataOption1 As Object = Nothing, Optional ByVal DataOption2 As Object = Nothing, Optional ByVal DataOption3 As Object = Nothing)
            Dim a As XlRect = First.Clone()
            ' Type, OrderCustom, SortMethod and the DataOption arguments are not used, so
            ' xlSortTextAsNumbers, for one, does not sort numeric text among numbers as Excel
            ' does.
            Dim acrossRows As Boolean = IsGiven(Orientation) AndAlso CInt(Orientation) = XlSortOrientation.xlSortRows
            Dim caseSensitive As Boolean = IsGiven(MatchCase) AndAlso CBool(MatchCase)
            Dim keys As New List(Of KeyValuePair(Of Integer, Boolean))
            Dim addKey = Sub(key As Object, ord As Object)
                             If Not IsGiven(key) Then Return
                             Dim kr As Range = If(TypeOf key Is Range, DirectCast(key, Range), m_Sheet.Range(key))
                             Dim descending As Boolean = IsGiven(ord) AndAlso CInt(ord) = XlSortOrder.xlDescending
                             keys.Add(New KeyValuePair(Of Integer, Boolean)(If(acrossRows, kr.Row, kr.Column), descending))
                         End Sub
            addKey(Key1, Order1)
            addKey(Key2, Order2)
            addKey(Key3, Order3)
            Dim firstItem As Integer = If(acrossRows, a.C1, a.R1)
            ' Only xlYes skips a header line. xlGuess counts as no header here, where Excel
            ' guesses from the data whether the first line is a header.
            If IsGiven(Header) AndAlso CInt(Header) = XlYesNoGuess.xlYes Then firstItem += 1
            Dim lastItem As Integer = If(acrossRows, a.C2, a.R2)
            Dim fieldLo As Integer = If(acrossRows, a.R1, a.C1), fieldHi As Integer = If(acrossRows, a.R2, a.C2)
            Dim cellOf As Func(Of Integer, Integer, CellData) = Function(item, field) If(acrossRows, m_Sheet.CellAt(field, item), m_Sheet.CellAt(item, field))
            Dim items As New List(Of CellData())
            For i As Integer = firstItem To lastItem
                Dim line(fieldHi - fieldLo) As CellData
                For f As Integer = fieldLo To fieldHi
                    line(f - fieldLo) = cellOf(i, f)
                Next
                items.Add(line)
            Next
            Dim valueOf As Func(Of CellData(), Integer, Object) = Function(line, field)
                                                                      Dim c As CellData = line(field - fieldLo)
                                                                      Return If(c Is Nothing, Nothing, c.Value)
                                                                  End Function
            Dim comparison As Comparison(Of CellData()) =
                Function(x, y)
                    For Each k As KeyValuePair(Of Integer, Boolean) In keys
                        Dim vx As Object = valueOf(x, k.Key), vy As Object = valueOf(y, k.Key)
                        If vx Is Nothing AndAlso vy Is Nothing Then Continue For
                        If vx Is Nothing Then Return 1
                        If vy Is Nothing Then Return -1
                        Dim d As Integer = Compare(vx, vy, caseSensitive)
                        If d <> 0 Then Return If(k.Value, -d, d)
                    Next
                    Return 0
                End Function
            Dim sorted As List(Of CellData()) = items.OrderBy(Function(x) x, Comparer(Of CellData()).Create(comparison)).ToList()
            For i As Integer = 0 To sorted.Count - 1
                For f As Integer = fieldLo To fieldHi
                    Dim item As Integer = firstItem + i
                    If acrossRows Then m_Sheet.PutCell(f, item, sorted(i)(f - fieldLo)) Else m_Sheet.PutCell(item, f, sorted(i)(f - fieldLo))
                Next
            Next
        End Sub

        Public Function AddComment(Optional ByVal Text As Object = Nothing) As Comment
            Dim cell As CellData = m_Sheet.EnsureCell(First.R1, First.C1)
            If cell.Comment IsNot Nothing Then Throw New System.Runtime.InteropServices.COMException("The cell already has a comment.")
            cell.Comment = New Comment(m_Sheet, If(IsGiven(Text), CStr(Text), ""))
            Return cell.Comment
        End Function

        ''' Each cell (or row, or column) in turn.
        Public Iterator Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            ' Whole rows or columns are walked only up to the clipped extent, while Excel's For
            ' Each over an entire column visits all 1048576 cells.
            For Each a As XlRect In ClippedAreas()
                Select Case m_Mode
                    Case RangeMode.Rows
                        For r As Integer = a.R1 To a.R2
                            Yield New Range(m_Sheet, New XlRect(r, a.C1, r, a.C2), RangeMode.Rows)
                        Next
                    Case RangeMode.Columns
                        For c As Integer = a.C1 To a.C2
                            Yield New Range(m_Sheet, New XlRect(a.R1, c, a.R2, c), RangeMode.Columns)
                        Next
                    Case Else
                        For r As Integer = a.R1 To a.R2
                            For c As Integer = a.C1 To a.C2
                                Yield New Range(m_Sheet, New XlRect(r, c, r, c))
                            Next
                        Next
                End Select
            Next
        End Function
    End Class

    Public Class Areas
        Inherits ItemList(Of Range)

        Friend Sub New(ByVal sheet As Worksheet, ByVal areas As List(Of XlRect))
            MyBase.New(areas.Select(Function(a) New Range(sheet, a.Clone())).ToList())
        End Sub
    End Class

End Namespace
