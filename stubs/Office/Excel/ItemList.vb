' Stands in for the Excel object model (Microsoft.Office.Interop.Excel): what its collections
' (Workbooks, Sheets, Names, Styles, Comments, Hyperlinks, Shapes, ChartObjects, Areas) share.
Namespace Microsoft.Office.Interop.Excel

    ''' Count, Item by number (from 1) or, where the collection names its items, by name, and For Each
    ''' over a copy of the items (so a loop may delete them).
    Public MustInherit Class ItemList(Of T)
        Implements IEnumerable
        Private ReadOnly m_Items As List(Of T)
        Private ReadOnly m_ItemName As Func(Of T, String)
        Private ReadOnly m_Comparison As StringComparison

        ''' items is the list the collection stands for (Nothing where Items is overridden); itemName,
        ''' when given, lets Item take a name, compared as comparison says.
        Friend Sub New(ByVal items As List(Of T), Optional ByVal itemName As Func(Of T, String) = Nothing, Optional ByVal comparison As StringComparison = StringComparison.Ordinal)
            m_Items = items
            m_ItemName = itemName
            m_Comparison = comparison
        End Sub

        ''' The items as they stand.
        Friend Overridable Function Items() As List(Of T)
            Return m_Items
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Items().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As T
            Get
                If m_ItemName IsNot Nothing AndAlso TypeOf Index Is String Then
                    For Each x As T In Items()
                        If String.Equals(m_ItemName(x), CStr(Index), m_Comparison) Then Return x
                    Next
                    Throw New System.Runtime.InteropServices.COMException("Subscript out of range")
                End If
                Return Items()(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items().ToList().GetEnumerator()
        End Function
    End Class

End Namespace
