' Stands in for the Excel object model (Microsoft.Office.Interop.Excel): the worksheet with its cells
' in memory, column widths, row heights, selection, page setup, comments, hyperlinks, shapes and
' charts.
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Excel

    ''' One inserted or deleted block of rows (or columns), replayed on ranges made before it so that
    ''' they move with their cells as Excel's do.
    Friend Class ShiftOp
        Public ByRows As Boolean
        Public At, Count, Lo, Hi As Integer

        Public Sub ApplyTo(ByVal a As XlRect)
            If ByRows Then
                If a.C1 >= Lo AndAlso a.C2 <= Hi Then Move(a.R1, a.R2, MaxRows)
            Else
                If a.R1 >= Lo AndAlso a.R2 <= Hi Then Move(a.C1, a.C2, MaxCols)
            End If
        End Sub

        Private Sub Move(ByRef p1 As Integer, ByRef p2 As Integer, ByVal limit As Integer)
            If Count > 0 Then
                If p1 >= At Then
                    p1 = Math.Min(p1 + Count, limit) : p2 = Math.Min(p2 + Count, limit)
                ElseIf p2 >= At Then
                    p2 = Math.Min(p2 + Count, limit)
                End If
            Else
                Dim n As Integer = -Count
                Dim last As Integer = At + n - 1
                If p1 > last Then
                    p1 -= n : p2 -= n
                ElseIf p2 >= At Then
                    Dim n1 As Integer = If(p1 >= At, At, p1)
                    Dim n2 As Integer = If(p2 > last, p2 - n, At - 1)
                    If n2 >= n1 Then p1 = n1 : p2 = n2
                End If
            End If
        End Sub
    End Class

    ''' The sizes of a sheet's columns (or rows): each one set, else the size set for them all at once.
    Friend Class LineSizes
        Private ReadOnly m_Sizes As New Dictionary(Of Integer, Double)
        Private ReadOnly m_Last As Integer
        Private m_All As Double = -1

        Public Sub New(ByVal last As Integer)
            m_Last = last
        End Sub

        Public Function SizeOf(ByVal p As Integer, ByVal standard As Double) As Double
            Dim size As Double
            If m_Sizes.TryGetValue(p, size) Then Return size
            Return If(m_All >= 0, m_All, standard)
        End Function

        Public Sub SetSize(ByVal p1 As Integer, ByVal p2 As Integer, ByVal size As Double)
            If p1 = 1 AndAlso p2 = m_Last Then
                m_Sizes.Clear()
                m_All = size
            Else
                For p As Integer = p1 To p2 : m_Sizes(p) = size : Next
            End If
        End Sub

        ''' Inserts (count > 0) or deletes (count < 0) lines at position at; the sizes after it move.
        Public Sub Shift(ByVal at As Integer, ByVal count As Integer)
            Dim moved As New Dictionary(Of Integer, Double)
            For Each kv As KeyValuePair(Of Integer, Double) In m_Sizes
                Dim p As Integer = kv.Key
                If p >= at Then
                    If count < 0 AndAlso p < at - count Then Continue For
                    p += count
                End If
                moved(p) = kv.Value
            Next
            m_Sizes.Clear()
            For Each kv As KeyValuePair(Of Integer, Double) In moved
                m_Sizes(kv.Key) = kv.Value
            Next
        End Sub
    End Class

    Partial Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Private m_Name As String
        Private ReadOnly m_Cells As New Dictionary(Of Long, CellData)
        Private ReadOnly m_ColWidths As New LineSizes(MaxCols)
        Private ReadOnly m_RowHeights As New LineSizes(MaxRows)
        Private m_StandardWidth As Double = 8.43
        Friend ReadOnly Ops As New List(Of ShiftOp)
        Friend Selected As New List(Of XlRect) From {New XlRect(1, 1, 1, 1)}
        Friend ActiveRow As Integer = 1
        Friend ActiveCol As Integer = 1
        Private ReadOnly m_PageSetup As New PageSetup()
        Friend ReadOnly ShapeList As New List(Of Shape)
        Friend ReadOnly ChartList As New List(Of ChartObject)

        Friend Sub New(ByVal book As Workbook, ByVal name As String)
            Me.Book = book
            m_Name = name
        End Sub

#Region "cells"
        Friend Function CellAt(ByVal k As Long) As CellData
            Dim c As CellData = Nothing
            m_Cells.TryGetValue(k, c)
            Return c
        End Function

        Friend Function CellAt(ByVal r As Integer, ByVal c As Integer) As CellData
            Return CellAt(CellKey(r, c))
        End Function

        Friend Function EnsureCellAt(ByVal k As Long) As CellData
            Dim c As CellData = Nothing
            If Not m_Cells.TryGetValue(k, c) Then
                c = New CellData()
                m_Cells(k) = c
            End If
            Return c
        End Function

        Friend Function EnsureCell(ByVal r As Integer, ByVal c As Integer) As CellData
            Return EnsureCellAt(CellKey(r, c))
        End Function

        Friend Sub PutCell(ByVal r As Integer, ByVal c As Integer, ByVal data As CellData)
            If data Is Nothing Then m_Cells.Remove(CellKey(r, c)) Else m_Cells(CellKey(r, c)) = data
        End Sub

        Friend Function StoredKeys() As List(Of Long)
            Return m_Cells.Keys.ToList()
        End Function

        ''' The first stored cell (by row, then column) whose data passes test; Nothing when none does.
        Friend Function FirstCellWhere(ByVal test As Func(Of CellData, Boolean)) As Range
            For Each k As Long In StoredKeys().OrderBy(Function(x) x)
                If test(CellAt(k)) Then Return New Range(Me, New XlRect(KeyRow(k), KeyCol(k), KeyRow(k), KeyCol(k)))
            Next
            Return Nothing
        End Function

        ''' The block spanned by the cells that hold values, or Nothing on an empty sheet.
        Friend Function ValueExtent() As XlRect
            Dim ext As XlRect = Nothing
            For Each kv As KeyValuePair(Of Long, CellData) In m_Cells
                If kv.Value.Value Is Nothing Then Continue For
                Dim r As Integer = KeyRow(kv.Key), c As Integer = KeyCol(kv.Key)
                If ext Is Nothing Then
                    ext = New XlRect(r, c, r, c)
                Else
                    ext.R1 = Math.Min(ext.R1, r) : ext.R2 = Math.Max(ext.R2, r)
                    ext.C1 = Math.Min(ext.C1, c) : ext.C2 = Math.Max(ext.C2, c)
                End If
            Next
            Return ext
        End Function

        ''' The block spanned by every stored cell, used to bound work on whole rows or columns.
        Friend Function StoredExtent() As XlRect
            Dim ext As New XlRect(1, 1, 1, 1)
            For Each k As Long In m_Cells.Keys
                ext.R2 = Math.Max(ext.R2, KeyRow(k)) : ext.C2 = Math.Max(ext.C2, KeyCol(k))
            Next
            Return ext
        End Function

        ''' Inserts (count > 0) or deletes (count < 0) rows (byRows) or columns at position at, for
        ''' the cells whose column (or row) lies in lo..hi; cells after it move.
        Friend Sub Shift(ByVal byRows As Boolean, ByVal at As Integer, ByVal count As Integer, ByVal lo As Integer, ByVal hi As Integer)
            Dim moved As New Dictionary(Of Long, CellData)
            For Each kv As KeyValuePair(Of Long, CellData) In m_Cells
                Dim r As Integer = KeyRow(kv.Key), c As Integer = KeyCol(kv.Key)
                Dim p As Integer = If(byRows, r, c)
                Dim q As Integer = If(byRows, c, r)
                If q >= lo AndAlso q <= hi AndAlso p >= at Then
                    If count < 0 AndAlso p < at - count Then Continue For
                    p += count
                End If
                moved(If(byRows, CellKey(p, q), CellKey(q, p))) = kv.Value
            Next
            m_Cells.Clear()
            For Each kv As KeyValuePair(Of Long, CellData) In moved
                m_Cells(kv.Key) = kv.Value
            Next
            If count > 0 AndAlso at > 1 Then
                ' New cells take the format of the cells before them, as Excel's default insert does.
                Dim ext As XlRect = StoredExtent()
                For q As Integer = lo To Math.Min(hi, If(byRows, ext.C2, ext.R2))
                    Dim before As CellData = If(byRows, CellAt(at - 1, q), CellAt(q, at - 1))
                    If before Is Nothing Then Continue For
                    For p As Integer = at To at + count - 1
                        Dim newCell As CellData = If(byRows, EnsureCell(p, q), EnsureCell(q, p))
                        newCell.CopyFormatFrom(before)
                    Next
                Next
            End If
            Dim whole As Boolean = lo = 1 AndAlso hi >= If(byRows, MaxCols, MaxRows)
            If whole Then
                If byRows Then m_RowHeights.Shift(at, count) Else m_ColWidths.Shift(at, count)
            End If
            Ops.Add(New ShiftOp With {.ByRows = byRows, .At = at, .Count = count, .Lo = lo, .Hi = hi})
        End Sub

        Friend Function ColumnWidthOf(ByVal c As Integer) As Double
            Return m_ColWidths.SizeOf(c, m_StandardWidth)
        End Function

        ''' A column's width in pixels, as Excel shows it: ColumnWidth * 7 + 5 (at 96 dpi, 0.75 point a pixel).
        Friend Function ColumnPixelsOf(ByVal c As Integer) As Double
            Return ColumnWidthOf(c) * 7 + 5
        End Function

        Friend Sub SetColumnWidth(ByVal c1 As Integer, ByVal c2 As Integer, ByVal w As Double)
            m_ColWidths.SetSize(c1, c2, w)
        End Sub

        Friend Function RowHeightOf(ByVal r As Integer) As Double
            Return m_RowHeights.SizeOf(r, StandardHeight)
        End Function

        Friend Sub SetRowHeight(ByVal r1 As Integer, ByVal r2 As Integer, ByVal h As Double)
            m_RowHeights.SetSize(r1, r2, h)
        End Sub

        Friend Function IsActive() As Boolean
            Return Book.App.ActiveWorkbook Is Book AndAlso Book.CurrentSheet Is Me
        End Function

        ''' An address such as "$A$1", "A1:B2", "A:C", "3:5" or "A1,C3:D4"; Nothing when the text is
        ''' not one.
        Friend Shared Function ParseAddress(ByVal address As String) As List(Of XlRect)
            Dim result As New List(Of XlRect)
            For Each part As String In address.Replace("$", "").Split(","c)
                Dim ends As String() = part.Trim().Split(":"c)
                If ends.Length > 2 Then Return Nothing
                Dim m1 As Match = Regex.Match(ends(0), "^([A-Za-z]{0,3})(\d*)$")
                Dim m2 As Match = Regex.Match(ends(ends.Length - 1), "^([A-Za-z]{0,3})(\d*)$")
                If Not m1.Success OrElse Not m2.Success Then Return Nothing
                Dim col1 As String = m1.Groups(1).Value, row1 As String = m1.Groups(2).Value
                Dim col2 As String = m2.Groups(1).Value, row2 As String = m2.Groups(2).Value
                Dim r1, c1, r2, c2 As Integer
                If col1 <> "" AndAlso row1 <> "" AndAlso col2 <> "" AndAlso row2 <> "" Then
                    r1 = CInt(row1) : r2 = CInt(row2) : c1 = ColumnNumber(col1) : c2 = ColumnNumber(col2)
                ElseIf ends.Length = 2 AndAlso row1 = "" AndAlso row2 = "" AndAlso col1 <> "" AndAlso col2 <> "" Then
                    r1 = 1 : r2 = MaxRows : c1 = ColumnNumber(col1) : c2 = ColumnNumber(col2)
                ElseIf ends.Length = 2 AndAlso col1 = "" AndAlso col2 = "" AndAlso row1 <> "" AndAlso row2 <> "" Then
                    c1 = 1 : c2 = MaxCols : r1 = CInt(row1) : r2 = CInt(row2)
                Else
                    Return Nothing
                End If
                If r1 < 1 OrElse r2 > MaxRows OrElse c1 < 1 OrElse c2 > MaxCols OrElse r2 < 1 OrElse c2 < 1 Then Return Nothing
                result.Add(New XlRect(r1, c1, r2, c2))
            Next
            Return result
        End Function
#End Region

        Public Property Name As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                For Each ws As Worksheet In Book.SheetList
                    ' Only a duplicate name is rejected here. Excel also rejects an empty name, a
                    ' name longer than 31 characters, and one containing : \ / ? * [ or ].
                    If ws IsNot Me AndAlso String.Equals(ws.Name, value, StringComparison.OrdinalIgnoreCase) Then
                        Throw New System.Runtime.InteropServices.COMException("That name is already taken.")
                    End If
                Next
                m_Name = value
            End Set
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, New XlRect(1, 1, MaxRows, MaxCols))
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, New XlRect(1, 1, MaxRows, MaxCols), RangeMode.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, New XlRect(1, 1, MaxRows, MaxCols), RangeMode.Columns)
            End Get
        End Property

        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                Dim first As Range = ToRange(Cell1)
                If Not IsGiven(Cell2) Then Return first
                Dim second As Range = ToRange(Cell2)
                Dim a As XlRect = first.AreaList(0), b As XlRect = second.AreaList(0)
                Return New Range(Me, New XlRect(Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2)))
            End Get
        End Property

        Private Function ToRange(ByVal cell As Object) As Range
            If TypeOf cell Is Range Then Return DirectCast(cell, Range)
            Dim s As String = CStr(cell).Trim()
            If s.StartsWith("=") Then s = s.Substring(1)
            Dim bang As Integer = s.LastIndexOf("!"c)
            If bang > 0 Then
                Dim sheetName As String = s.Substring(0, bang).Trim("'"c)
                Return Book.Worksheets(sheetName).Range(s.Substring(bang + 1))
            End If
            Dim areas As List(Of XlRect) = ParseAddress(s)
            If areas IsNot Nothing Then Return New Range(Me, areas)
            For Each n As Name In Book.NameList
                If String.Equals(n.Name, s, StringComparison.OrdinalIgnoreCase) Then Return n.RefersToRange
            Next
            Throw New System.Runtime.InteropServices.COMException("Method 'Range' of object '_Worksheet' failed")
        End Function

        Public ReadOnly Property UsedRange As Range
            Get
                ' Only cells that hold values count here. Excel's UsedRange also takes in cells
                ' that are merely formatted, so it can be larger than this block.
                Return New Range(Me, If(ValueExtent(), New XlRect(1, 1, 1, 1)))
            End Get
        End Property

        Public Property StandardWidth As Double
            Get
                Return m_StandardWidth
            End Get
            Set(ByVal value As Double)
                m_StandardWidth = value
            End Set
        End Property

        Public ReadOnly Property StandardHeight As Double
            Get
                ' This is fixed at 13.5 points in this stub. In Excel the standard row height
                ' follows the font of the workbook's Normal style.
                Return 13.5
            End Get
        End Property

        Public Sub Activate()
            Book.CurrentSheet = Me
            Book.App.ActiveWorkbook = Book
        End Sub

        Public Sub [Select](Optional ByVal Replace As Object = Nothing)
            ' Replace is ignored and the sheet is just activated. In Excel, Replace False adds the
            ' sheet to the sheets already selected, grouping them, instead of replacing them.
            Activate()
        End Sub

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return m_PageSetup
            End Get
        End Property

        Public ReadOnly Property Comments As Comments
            Get
                Return New Comments(Me)
            End Get
        End Property

        Public ReadOnly Property Hyperlinks As Hyperlinks
            Get
                Return New Hyperlinks(Cells)
            End Get
        End Property

        Public ReadOnly Property Shapes As Shapes
            Get
                Return New Shapes(Me)
            End Get
        End Property

        Public Function ChartObjects(Optional ByVal Index As Object = Nothing) As Object
            Dim all As New ChartObjects(Me)
            If IsGiven(Index) Then Return all(Index)
            Return all
        End Function

        ''' Pastes what was copied at the destination, or at the selection.
        Public Sub Paste(Optional ByVal Destination As Object = Nothing, Optional ByVal Link As Object = Nothing)
            Dim dest As Range = If(IsGiven(Destination), DirectCast(Destination, Range), New Range(Me, Selected.Select(Function(a) a.Clone()).ToList()))
            ' Link is ignored. In Excel, Link True pastes links to the copied cells instead of
            ' their contents.
            Book.App.PasteTo(dest, XlPasteType.xlPasteAll, False, False, True)
        End Sub
    End Class

    Public Class PageSetup
        Public Property LeftHeader As String = ""
        Public Property CenterHeader As String = ""
        Public Property RightHeader As String = ""
        Public Property LeftFooter As String = ""
        Public Property CenterFooter As String = ""
        Public Property RightFooter As String = ""
    End Class

    Public Class Comments
        Inherits ItemList(Of Comment)

        Friend Sub New(ByVal sheet As Worksheet)
            MyBase.New(New List(Of Comment))
            For Each k As Long In sheet.StoredKeys().OrderBy(Function(x) x)
                Dim c As CellData = sheet.CellAt(k)
                If c.Comment IsNot Nothing Then Items().Add(c.Comment)
            Next
        End Sub
    End Class

    Public Class Comment
        Friend ReadOnly Sheet As Worksheet
        Private m_Text As String

        Friend Sub New(ByVal sheet As Worksheet, ByVal text As String)
            Me.Sheet = sheet
            m_Text = text
        End Sub

        ''' The cell the comment is attached to.
        Public ReadOnly Property Parent As Object
            Get
                Return Sheet.FirstCellWhere(Function(c) c.Comment Is Me)
            End Get
        End Property

        Public Function Text(Optional ByVal NewText As Object = Nothing, Optional ByVal Start As Object = Nothing, Optional ByVal Overwrite As Object = Nothing) As String
            ' Start and Overwrite are ignored, so NewText always replaces the whole text. In
            ' Excel, Start gives the position at which NewText goes in, and Overwrite chooses
            ' whether it replaces the text there or is inserted.
            If IsGiven(NewText) Then m_Text = CStr(NewText)
            Return m_Text
        End Function
    End Class

    Public Class Hyperlinks
        Inherits ItemList(Of Hyperlink)
        Private ReadOnly m_Scope As Range

        Friend Sub New(ByVal scope As Range)
            MyBase.New(Nothing)
            m_Scope = scope
        End Sub

        Friend Overrides Function Items() As List(Of Hyperlink)
            Dim list As New List(Of Hyperlink)
            Dim sheet As Worksheet = m_Scope.Worksheet
            For Each k As Long In sheet.StoredKeys().OrderBy(Function(x) x)
                Dim h As Hyperlink = sheet.CellAt(k).Hyperlink
                If h IsNot Nothing AndAlso m_Scope.Holds(KeyRow(k), KeyCol(k)) AndAlso Not list.Contains(h) Then list.Add(h)
            Next
            Return list
        End Function

        Public Function Add(ByVal Anchor As Object, ByVal Address As String, Optional ByVal SubAddress As Object = Nothing, Optional ByVal ScreenTip As Object = Nothing, Optional ByVal TextToDisplay As Object = Nothing) As Object
            ' ScreenTip is ignored. In Excel it sets the text shown when the pointer rests on the
            ' link.
            Dim link As New Hyperlink(m_Scope.Worksheet) With {.Address = Address, .SubAddress = If(IsGiven(SubAddress), CStr(SubAddress), "")}
            Dim anchorRange As Range = DirectCast(Anchor, Range)
            Dim shown As String = If(IsGiven(TextToDisplay), CStr(TextToDisplay), Nothing)
            anchorRange.ForEachCell(Sub(c)
                                        c.Hyperlink = link
                                        If shown IsNot Nothing Then
                                            c.Value = shown
                                        ElseIf c.Value Is Nothing Then
                                            c.Value = If(link.SubAddress = "", Address, Address & "#" & link.SubAddress)
                                        End If
                                        c.Underline = XlUnderlineStyle.xlUnderlineStyleSingle
                                        c.FontAutomatic = False
                                        c.FontColor = HyperlinkColor
                                    End Sub)
            Return link
        End Function

        Public Sub Delete()
            For Each h As Hyperlink In Items()
                h.Delete()
            Next
        End Sub
    End Class

    Public Class Hyperlink
        Friend ReadOnly Sheet As Worksheet
        Public Property Address As String
        Public Property SubAddress As String

        Friend Sub New(ByVal sheet As Worksheet)
            Me.Sheet = sheet
        End Sub

        Friend Function Clone() As Hyperlink
            Return DirectCast(Me.MemberwiseClone(), Hyperlink)
        End Function

        Public ReadOnly Property Range As Range
            Get
                Return Sheet.FirstCellWhere(Function(c) c.Hyperlink Is Me)
            End Get
        End Property

        Public ReadOnly Property TextToDisplay As String
            Get
                Dim r As Range = Range
                Return If(r Is Nothing, "", r.Text)
            End Get
        End Property

        ''' Removes the link and the link look it gave its cells.
        Public Sub Delete()
            For Each k As Long In Sheet.StoredKeys()
                Dim c As CellData = Sheet.CellAt(k)
                If c.Hyperlink Is Me Then
                    c.Hyperlink = Nothing
                    c.Underline = XlUnderlineStyle.xlUnderlineStyleNone
                    c.FontAutomatic = True
                    c.FontColor = 0
                End If
            Next
        End Sub
    End Class

    Partial Public Class Shapes
        Inherits ItemList(Of Shape)
        Private ReadOnly m_Sheet As Worksheet

        Friend Sub New(ByVal sheet As Worksheet)
            MyBase.New(sheet.ShapeList, Function(s) s.Name)
            m_Sheet = sheet
        End Sub
    End Class

    Partial Public Class Shape
        Public Property Name As String

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class ChartObjects
        Inherits ItemList(Of ChartObject)
        Private ReadOnly m_Sheet As Worksheet

        Friend Sub New(ByVal sheet As Worksheet)
            MyBase.New(sheet.ChartList, Function(c) c.Name)
            m_Sheet = sheet
        End Sub

        Public Function Add(ByVal Left As Double, ByVal Top As Double, ByVal Width As Double, ByVal Height As Double) As ChartObject
            Dim name As String = "Chart " & (m_Sheet.ShapeList.Count + 1)
            Dim co As New ChartObject With {.Name = name, .Left = Left, .Top = Top, .Width = Width, .Height = Height}
            m_Sheet.ChartList.Add(co)
            m_Sheet.ShapeList.Add(New Shape(name))
            Return co
        End Function
    End Class

    Public Class ChartObject
        Public Property Name As String
        Public Property Left As Double
        Public Property Top As Double
        Public Property Width As Double
        Public Property Height As Double
        Public ReadOnly Property Chart As New Chart()
    End Class

    Public Class Chart
        Friend Source As Range
        Public Property ChartType As XlChartType

        Public Sub SetSourceData(ByVal Source As Range, Optional ByVal PlotBy As Object = Nothing)
            ' PlotBy is ignored. In Excel it chooses whether the series are taken from the
            ' source's rows or from its columns.
            Me.Source = Source
        End Sub
    End Class

End Namespace
