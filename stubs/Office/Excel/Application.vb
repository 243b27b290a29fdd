' Stands in for the Excel object model (Microsoft.Office.Interop.Excel): the application with its open
' workbooks, active sheet and selection, the in-memory copy and paste, and the workbook with its
' sheets, names and styles. A host makes it with New Application() and Workbooks.Add().
Namespace Microsoft.Office.Interop.Excel

    Partial Public MustInherit Class _Application
        Friend ReadOnly WorkbookList As New List(Of Workbook)
        Friend BookCounter As Integer
        Private m_ActiveWorkbook As Workbook
        Private m_ClipSource As Range
        Private m_ClipCut As Boolean
        ' Find's settings, which FindNext and later calls keep using, as Excel does.
        Friend FindWhat As String = ""
        Friend FindLookIn As Integer = XlFindLookIn.xlValues
        Friend FindLookAt As Integer = XlLookAt.xlPart
        Friend FindOrder As Integer = XlSearchOrder.xlByRows
        Friend FindMatchCase As Boolean
        Friend FindMatchByte As Boolean

        ''' A later part may take the copy to the clipboard.
        Partial Private Sub OnCopy(ByVal source As Range, ByVal cut As Boolean)
        End Sub

        ''' A later part may paste from the clipboard and set handled.
        Partial Private Sub OnPaste(ByVal destination As Range, ByVal pasteType As Integer, ByRef handled As Boolean)
        End Sub

        ''' A later part may add a picture of the copied range to the clipboard.
        Partial Private Sub OnCopyPicture(ByVal source As Range)
        End Sub

        ''' A later part may paste shapes from the clipboard and set handled.
        Partial Private Sub OnPasteShapes(ByVal destination As Range, ByRef handled As Boolean)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return DirectCast(Me, Application)
            End Get
        End Property

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return New Workbooks(Me.Application)
            End Get
        End Property

        Public Property ActiveWorkbook As Workbook
            Get
                Return m_ActiveWorkbook
            End Get
            Friend Set(ByVal value As Workbook)
                m_ActiveWorkbook = value
            End Set
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return If(m_ActiveWorkbook Is Nothing, Nothing, m_ActiveWorkbook.CurrentSheet)
            End Get
        End Property

        Private ReadOnly Property Sheet As Worksheet
            Get
                If m_ActiveWorkbook Is Nothing Then Throw New System.Runtime.InteropServices.COMException("No workbook is open.")
                Return m_ActiveWorkbook.CurrentSheet
            End Get
        End Property

        Public ReadOnly Property Selection As Object
            Get
                If m_ActiveWorkbook Is Nothing Then Return Nothing
                If Sheet.ShapeSelection() IsNot Nothing Then Return Sheet.ShapeSelection()
                Return New Range(Sheet, Sheet.Selected.Select(Function(a) a.Clone()).ToList())
            End Get
        End Property

        Public ReadOnly Property ActiveCell As Range
            Get
                If m_ActiveWorkbook Is Nothing Then Return Nothing
                Return New Range(Sheet, New XlRect(Sheet.ActiveRow, Sheet.ActiveCol, Sheet.ActiveRow, Sheet.ActiveCol))
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return Sheet.Cells
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return Sheet.Rows
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return Sheet.Columns
            End Get
        End Property

        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                Return Sheet.Range(Cell1, Cell2)
            End Get
        End Property

        Public Function Union(ByVal Arg1 As Range, ByVal Arg2 As Range, ParamArray Args() As Object) As Range
            Dim areas As New List(Of XlRect)
            Dim parts As New List(Of Range) From {Arg1, Arg2}
            parts.AddRange(Args.Where(Function(a) IsGiven(a)).Cast(Of Range)())
            For Each part As Range In parts
                If part.Worksheet IsNot Arg1.Worksheet Then Throw New System.Runtime.InteropServices.COMException("Method 'Union' of object '_Application' failed")
                For Each a As XlRect In part.AreaList
                    If Not areas.Any(Function(x) x.R1 = a.R1 AndAlso x.C1 = a.C1 AndAlso x.R2 = a.R2 AndAlso x.C2 = a.C2) Then areas.Add(a.Clone())
                Next
            Next
            Return New Range(Arg1.Worksheet, areas)
        End Function

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheet.Book.Worksheets
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Sheet.Book.Sheets
            End Get
        End Property

        Public Property ScreenUpdating As Boolean = True
        Public Property MoveAfterReturn As Boolean = True
        Public Property MoveAfterReturnDirection As XlDirection = XlDirection.xlDown
        Public Property DisplayCommentIndicator As XlCommentDisplayMode = XlCommentDisplayMode.xlCommentIndicatorOnly

        ''' 0 when nothing is copied, xlCopy or xlCut while a copy waits to be pasted; setting 0 (or
        ''' False) drops it.
        Public Property CutCopyMode As Object
            Get
                If m_ClipSource Is Nothing Then Return 0
                Return If(m_ClipCut, XlCutCopyMode.xlCut, XlCutCopyMode.xlCopy)
            End Get
            Set(ByVal value As Object)
                If Not CBool(value) Then m_ClipSource = Nothing
            End Set
        End Property

        Friend Sub SetClip(ByVal source As Range, ByVal cut As Boolean)
            m_ClipSource = source
            m_ClipCut = cut
            OnCopy(source, cut)
            OnCopyPicture(source)
        End Sub

        Friend Sub PasteTo(ByVal destination As Range, ByVal pasteType As Integer, ByVal skipBlanks As Boolean, ByVal transpose As Boolean, ByVal selectResult As Boolean)
            Dim handled As Boolean = False
            OnPaste(destination, pasteType, handled)
            If Not handled AndAlso pasteType = XlPasteType.xlPasteAll Then OnPasteShapes(destination, handled)
            If handled OrElse m_ClipSource Is Nothing Then Return
            Dim pasted As Range = CopyBlock(m_ClipSource, destination, pasteType, skipBlanks, transpose, m_ClipCut)
            If m_ClipCut Then m_ClipSource = Nothing
            If selectResult AndAlso pasted.Worksheet.IsActive() Then pasted.Select()
        End Sub

        ''' Copies (or moves) the first block of source to destination's top-left cell: values,
        ''' formats and borders, comments and links; returns the block written.
        Friend Function CopyBlock(ByVal source As Range, ByVal destination As Range, ByVal pasteType As Integer, ByVal skipBlanks As Boolean, ByVal transpose As Boolean, ByVal cut As Boolean) As Range
            Dim src As Worksheet = source.Worksheet
            Dim s As XlRect = source.AreaList(0).Clone()
            Dim rows As Integer = s.Rows, cols As Integer = s.Cols
            Dim snap(rows - 1, cols - 1) As CellData
            Dim rightEdges(rows - 1) As EdgeData, bottomEdges(cols - 1) As EdgeData
            For i As Integer = 0 To rows - 1
                For j As Integer = 0 To cols - 1
                    Dim c As CellData = src.CellAt(s.R1 + i, s.C1 + j)
                    If c IsNot Nothing Then snap(i, j) = c.Clone()
                Next
                Dim rc As CellData = src.CellAt(s.R1 + i, s.C2 + 1)
                If rc IsNot Nothing AndAlso rc.LeftEdge IsNot Nothing Then rightEdges(i) = rc.LeftEdge.Clone()
            Next
            For j As Integer = 0 To cols - 1
                Dim bc As CellData = src.CellAt(s.R2 + 1, s.C1 + j)
                If bc IsNot Nothing AndAlso bc.TopEdge IsNot Nothing Then bottomEdges(j) = bc.TopEdge.Clone()
            Next
            If cut Then
                For i As Integer = 0 To rows - 1
                    For j As Integer = 0 To cols - 1
                        src.PutCell(s.R1 + i, s.C1 + j, Nothing)
                    Next
                Next
            End If
            Return WriteBlock(destination, snap, rightEdges, bottomEdges, pasteType, skipBlanks, transpose)
        End Function

        ''' Writes a block of cells (Nothing for an empty one) at destination's top-left cell, with the
        ''' edges past its right and bottom sides: values, formats or both, as pasteType says; returns
        ''' the block written.
        Private Shared Function WriteBlock(ByVal destination As Range, ByVal snap(,) As CellData, ByVal rightEdges() As EdgeData, ByVal bottomEdges() As EdgeData, ByVal pasteType As Integer, ByVal skipBlanks As Boolean, ByVal transpose As Boolean) As Range
            Dim dst As Worksheet = destination.Worksheet
            Dim d As XlRect = destination.AreaList(0)
            Dim rows As Integer = snap.GetLength(0), cols As Integer = snap.GetLength(1)
            Dim outRows As Integer = If(transpose, cols, rows), outCols As Integer = If(transpose, rows, cols)
            For i As Integer = 0 To rows - 1
                For j As Integer = 0 To cols - 1
                    Dim r As Integer = d.R1 + If(transpose, j, i), c As Integer = d.C1 + If(transpose, i, j)
                    ' Cells that fall past the last row or column are dropped without a word,
                    ' whereas Excel refuses a paste that would not fit on the sheet.
                    If r > MaxRows OrElse c > MaxCols Then Continue For
                    Dim data As CellData = snap(i, j)
                    If skipBlanks AndAlso (data Is Nothing OrElse data.Value Is Nothing) Then Continue For
                    If data IsNot Nothing Then
                        If data.Comment IsNot Nothing Then data.Comment = New Comment(dst, data.Comment.Text())
                        If data.Hyperlink IsNot Nothing Then data.Hyperlink = New Hyperlink(dst) With {.Address = data.Hyperlink.Address, .SubAddress = data.Hyperlink.SubAddress}
                    End If
                    Select Case pasteType
                        Case XlPasteType.xlPasteValues
                            Dim target As CellData = dst.EnsureCell(r, c)
                            target.Value = If(data Is Nothing, Nothing, data.Value)
                            target.Formula = If(data Is Nothing, Nothing, data.Formula)
                        Case XlPasteType.xlPasteFormats
                            Dim target As CellData = dst.EnsureCell(r, c)
                            Dim from As CellData = If(data, New CellData())
                            target.CopyFormatFrom(from)
                            target.LeftEdge = from.LeftEdge
                            target.TopEdge = from.TopEdge
                        ' Every other paste type, such as xlPasteComments or xlPasteColumnWidths,
                        ' writes the whole cell here, whereas Excel pastes only that part.
                        Case Else
                            dst.PutCell(r, c, data)
                    End Select
                Next
            Next
            ' In a transposed paste each cell keeps its own left and top edges unswapped, and the
            ' edges past the block are not written, whereas Excel turns the borders with the
            ' cells.
            If pasteType <> XlPasteType.xlPasteValues AndAlso Not transpose Then
                For i As Integer = 0 To rows - 1
                    If rightEdges(i) IsNot Nothing OrElse dst.CellAt(d.R1 + i, d.C1 + cols) IsNot Nothing Then dst.EnsureCell(d.R1 + i, d.C1 + cols).LeftEdge = rightEdges(i)
                Next
                For j As Integer = 0 To cols - 1
                    If bottomEdges(j) IsNot Nothing OrElse dst.CellAt(d.R1 + rows, d.C1 + j) IsNot Nothing Then dst.EnsureCell(d.R1 + rows, d.C1 + j).TopEdge = bottomEdges(j)
                Next
            End If
            Return New Range(dst, New XlRect(d.R1, d.C1, Math.Min(d.R1 + outRows - 1, MaxRows), Math.Min(d.C1 + outCols - 1, MaxCols)))
        End Function
    End Class

    Partial Public Class Application
        Inherits _Application
    End Class

    Public Class Workbooks
        Inherits ItemList(Of Workbook)
        Private ReadOnly m_App As Application

        Friend Sub New(ByVal app As Application)
            MyBase.New(app.WorkbookList, Function(wb) wb.Name, StringComparison.OrdinalIgnoreCase)
            m_App = app
        End Sub

        ''' A new workbook with Sheet1..Sheet3, Sheet1 active and A1 selected; it becomes the active
        ''' workbook.
        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            ' Template is ignored and every new book gets three worksheets, whereas Excel opens
            ' the given template or sheet type and otherwise uses Application.SheetsInNewWorkbook.
            m_App.BookCounter += 1
            Dim wb As New Workbook(m_App, "Book" & m_App.BookCounter)
            For i As Integer = 1 To 3
                wb.SheetCounter = i
                wb.SheetList.Add(New Worksheet(wb, "Sheet" & i))
            Next
            wb.CurrentSheet = wb.SheetList(0)
            m_App.WorkbookList.Add(wb)
            m_App.ActiveWorkbook = wb
            Return wb
        End Function
    End Class

    Partial Public MustInherit Class _Workbook
        Friend ReadOnly App As Application
        Private ReadOnly m_Name As String
        Friend ReadOnly SheetList As New List(Of Worksheet)
        Friend ReadOnly NameList As New List(Of Name)
        Friend ReadOnly StyleList As New List(Of Style)
        Friend CurrentSheet As Worksheet
        Friend SheetCounter As Integer

        Friend Sub New(ByVal app As Application, ByVal name As String)
            Me.App = app
            m_Name = name
            ' Only these twelve built-in styles are made, far fewer than the built-in styles a new
            ' Excel workbook has.
            For Each s As String In {"Normal", "Comma", "Comma [0]", "Currency", "Currency [0]", "Percent", "Hyperlink", "Followed Hyperlink", "Good", "Bad", "Neutral", "Note"}
                StyleList.Add(New Style(Me, s, True))
            Next
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return m_Name
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return CurrentSheet
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(DirectCast(Me, Workbook))
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return New Sheets(DirectCast(Me, Workbook))
            End Get
        End Property

        Public ReadOnly Property Names As Names
            Get
                Return New Names(DirectCast(Me, Workbook))
            End Get
        End Property

        Public ReadOnly Property Styles As Styles
            Get
                Return New Styles(Me)
            End Get
        End Property

        Public Sub Activate()
            If Not App.WorkbookList.Contains(DirectCast(Me, Workbook)) Then Throw New System.Runtime.InteropServices.COMException("The workbook is closed.")
            App.ActiveWorkbook = DirectCast(Me, Workbook)
        End Sub
    End Class

    Partial Public Class Workbook
        Inherits _Workbook

        Friend Sub New(ByVal app As Application, ByVal name As String)
            MyBase.New(app, name)
        End Sub
    End Class

    Public Class Sheets
        Inherits ItemList(Of Worksheet)
        Private ReadOnly m_Book As Workbook

        Friend Sub New(ByVal book As Workbook)
            MyBase.New(book.SheetList, Function(ws) ws.Name, StringComparison.OrdinalIgnoreCase)
            m_Book = book
        End Sub

        ''' Adds a sheet named "SheetN" before the active sheet (or Before/After), and activates it.
        Public Function Add(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Type As Object = Nothing) As Worksheet
            Dim name As String
            Do
                m_Book.SheetCounter += 1
                name = "Sheet" & m_Book.SheetCounter
            Loop While m_Book.SheetList.Any(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
            ' Count and Type are ignored, so each call adds one worksheet, whereas Excel adds
            ' Count sheets of the given type.
            Dim ws As New Worksheet(m_Book, name)
            Dim at As Integer = m_Book.SheetList.IndexOf(m_Book.CurrentSheet)
            If IsGiven(Before) Then
                at = m_Book.SheetList.IndexOf(DirectCast(Before, Worksheet))
            ElseIf IsGiven(After) Then
                at = m_Book.SheetList.IndexOf(DirectCast(After, Worksheet)) + 1
            End If
            m_Book.SheetList.Insert(Math.Max(at, 0), ws)
            ws.Activate()
            Return ws
        End Function
    End Class

    Public Class Names
        Inherits ItemList(Of Name)
        Private ReadOnly m_Book As Workbook

        Friend Sub New(ByVal book As Workbook)
            MyBase.New(book.NameList, Function(n) n.Name, StringComparison.OrdinalIgnoreCase)
            m_Book = book
        End Sub

        ''' RefersTo is a Range or a reference such as "=Sheet1!$A$1:$B$2".
        Public Function Add(ByVal Name As String, ByVal RefersTo As Object) As Name
            Dim n As New Name(m_Book, Name, RefersTo)
            m_Book.NameList.RemoveAll(Function(x) String.Equals(x.Name, Name, StringComparison.OrdinalIgnoreCase))
            m_Book.NameList.Add(n)
            Return n
        End Function
    End Class

    Public Class Name
        Private ReadOnly m_Book As Workbook
        Private ReadOnly m_Range As Range
        Private ReadOnly m_Text As String
        Public Property Name As String

        Friend Sub New(ByVal book As Workbook, ByVal name As String, ByVal refersTo As Object)
            m_Book = book
            Me.Name = name
            If TypeOf refersTo Is Range Then
                m_Range = DirectCast(refersTo, Range)
            Else
                m_Text = CStr(refersTo)
                Try
                    m_Range = book.CurrentSheet.Range(m_Text)
                Catch ex As Exception
                    m_Range = Nothing
                End Try
            End If
        End Sub

        Public ReadOnly Property RefersTo As Object
            Get
                If m_Range Is Nothing Then Return m_Text
                ' The sheet name is never quoted here, unlike Excel, which puts a name such as 'My
                ' Sheet' in single quotes in RefersTo.
                Return "=" & m_Range.Worksheet.Name & "!" & m_Range.Address()
            End Get
        End Property

        Public ReadOnly Property RefersToRange As Range
            Get
                If m_Range Is Nothing Then Throw New System.Runtime.InteropServices.COMException("The name does not refer to a range.")
                Return m_Range
            End Get
        End Property

        Public Sub Delete()
            m_Book.NameList.Remove(Me)
        End Sub
    End Class

    Public Class Styles
        Inherits ItemList(Of Style)
        Private ReadOnly m_Book As _Workbook

        Friend Sub New(ByVal book As _Workbook)
            MyBase.New(book.StyleList, Function(s) s.Name)
            m_Book = book
        End Sub

        Public Function Add(ByVal Name As String, Optional ByVal BasedOn As Object = Nothing) As Style
            ' BasedOn is ignored and a name already in the list is added again, whereas Excel
            ' takes the new style's format from BasedOn and fails on a name that already exists.
            Dim s As New Style(m_Book, Name, False)
            m_Book.StyleList.Add(s)
            Return s
        End Function
    End Class

    Public Class Style
        Private ReadOnly m_Book As _Workbook
        Public ReadOnly Property Name As String
        Public ReadOnly Property BuiltIn As Boolean

        Friend Sub New(ByVal book As _Workbook, ByVal name As String, ByVal builtIn As Boolean)
            m_Book = book
            Me.Name = name
            Me.BuiltIn = builtIn
        End Sub

        Public Sub Delete()
            If Name = "Normal" Then Throw New System.Runtime.InteropServices.COMException("The Normal style cannot be deleted.")
            m_Book.StyleList.Remove(Me)
        End Sub
    End Class

End Namespace
