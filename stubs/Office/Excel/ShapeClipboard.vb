' Stands in for the Excel object model (Microsoft.Office.Interop.Excel) and Office core
' (MsoAutoShapeType): the shapes a worksheet keeps, a selection of shapes, and their copy to and paste
' from the clipboard under the drawing formats Excel uses ("Art::GVML ClipFormat", "PowerPoint 14.0
' Slides Package", "PowerPoint 12.0 Internal Theme", a bitmap and a PNG). The data under those names is this
' stand-in's own: the shapes written as plain XML, and a drawing of them.
Imports System.Windows.Forms
Imports System.Xml

Namespace Microsoft.Office.Core
    Public Enum MsoAutoShapeType
        msoShapeRectangle = 1
        msoShapeOval = 9
    End Enum
End Namespace

Namespace Microsoft.Office.Interop.Excel

    Partial Public Class Worksheet
        ''' The shapes selected, valid while the cell selection they were selected with stands
        ''' (selecting a range replaces it).
        Friend SelectedShapes As New List(Of Shape)
        Friend ShapesSelectedWith As List(Of XlRect)

        Friend Function ShapeSelection() As ShapeRange
            If SelectedShapes.Count = 0 OrElse ShapesSelectedWith IsNot Selected Then Return Nothing
            Return New ShapeRange(SelectedShapes.Where(Function(s) ShapeList.Contains(s)).ToList())
        End Function

        ''' The top-left corner of the active cell in points.
        Friend Function ActiveCellCorner() As PointF
            Dim x As Double = 0, y As Double = 0
            For c As Integer = 1 To ActiveCol - 1 : x += ColumnPixelsOf(c) * 0.75 : Next
            For r As Integer = 1 To ActiveRow - 1 : y += RowHeightOf(r) : Next
            Return New PointF(CSng(x), CSng(y))
        End Function
    End Class

    Partial Public Class Shapes
        Public Function AddShape(ByVal Type As Microsoft.Office.Core.MsoAutoShapeType, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Shape
            Dim n As Integer = m_Sheet.ShapeList.Count + 1
            Dim shp As New Shape(If(Type = Microsoft.Office.Core.MsoAutoShapeType.msoShapeOval, "Oval ", "Rectangle ") & n) With {
                .Sheet = m_Sheet, .AutoShapeType = Type, .Left = Left, .Top = Top, .Width = Width, .Height = Height}
            m_Sheet.ShapeList.Add(shp)
            Return shp
        End Function
    End Class

    Partial Public Class Shape
        Friend Sheet As Worksheet
        Public Property AutoShapeType As Microsoft.Office.Core.MsoAutoShapeType
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single

        ''' Selects this shape alone, or adds it to the shapes selected when Replace is False.
        Public Sub [Select](Optional ByVal Replace As Object = True)
            If Not (IsGiven(Replace) AndAlso Not CBool(Replace)) OrElse Sheet.ShapeSelection() Is Nothing Then Sheet.SelectedShapes = New List(Of Shape)
            Sheet.SelectedShapes.Add(Me)
            Sheet.ShapesSelectedWith = Sheet.Selected
        End Sub
    End Class

    ''' The shapes of a selection, which is what Selection gives while shapes are selected.
    Public Class ShapeRange
        Private Const FORMAT_SHAPES As String = "Art::GVML ClipFormat"
        Private Const FORMAT_SLIDES As String = "PowerPoint 14.0 Slides Package"
        Private Const FORMAT_THEME As String = "PowerPoint 12.0 Internal Theme"
        Private Shared ReadOnly FillColor As Color = Color.FromArgb(&H44, &H72, &HC4)
        Private ReadOnly m_Shapes As List(Of Shape)

        Friend Sub New(ByVal shapes As List(Of Shape))
            m_Shapes = shapes
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As Shape
            Get
                Return m_Shapes(CInt(Index) - 1)
            End Get
        End Property

        ''' Puts the shapes on the clipboard: their XML (positions relative to the group's corner)
        ''' under the shape and slide formats, the fill colours under the theme format, and a
        ''' drawing of them (a bitmap and a PNG). A range copy waiting to be pasted is dropped, as Excel does.
        Public Sub Copy()
            Dim x0 As Single = m_Shapes.Min(Function(s) s.Left), y0 As Single = m_Shapes.Min(Function(s) s.Top)
            Dim doc As New XmlDocument()
            Dim root As XmlElement = doc.AppendChild(doc.CreateElement("Shapes"))
            For Each s As Shape In m_Shapes
                Dim e As XmlElement = root.AppendChild(doc.CreateElement("Shape"))
                e.SetAttribute("name", s.Name)
                e.SetAttribute("type", CInt(s.AutoShapeType).ToString())
                e.SetAttribute("left", XmlConvert.ToString(s.Left - x0))
                e.SetAttribute("top", XmlConvert.ToString(s.Top - y0))
                e.SetAttribute("width", XmlConvert.ToString(s.Width))
                e.SetAttribute("height", XmlConvert.ToString(s.Height))
            Next
            Dim theme As New XmlDocument()
            theme.AppendChild(theme.CreateElement("Theme")).AppendChild(theme.CreateElement("Fill")).Attributes.Append(theme.CreateAttribute("color")).Value = ColorTranslator.ToHtml(FillColor)
            Dim dobj As New DataObject()
            dobj.SetData(FORMAT_SHAPES, New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(doc.OuterXml)))
            dobj.SetData(FORMAT_SLIDES, New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(doc.OuterXml)))
            dobj.SetData(FORMAT_THEME, New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(theme.OuterXml)))
            Dim bmp As Bitmap = Drawing(root)
            Dim png As New IO.MemoryStream()
            bmp.Save(png, Imaging.ImageFormat.Png)
            dobj.SetData(DataFormats.Bitmap, bmp)
            dobj.SetData("PNG", png)
            m_Shapes(0).Sheet.Book.App.CutCopyMode = False
            Clipboard.SetDataObject(dobj, True)
        End Sub

        ''' The shapes drawn at 96 dpi on white, the group's corner at the picture's corner.
        Private Shared Function Drawing(ByVal root As XmlElement) As Bitmap
            Dim pixelsPerPoint As Single = 96.0F / 72.0F
            Dim items = root.SelectNodes("Shape").Cast(Of XmlElement)().Select(Function(e) New With {
                .Type = CInt(e.GetAttribute("type")),
                .Box = New RectangleF(XmlConvert.ToSingle(e.GetAttribute("left")) * pixelsPerPoint, XmlConvert.ToSingle(e.GetAttribute("top")) * pixelsPerPoint,
                                      XmlConvert.ToSingle(e.GetAttribute("width")) * pixelsPerPoint, XmlConvert.ToSingle(e.GetAttribute("height")) * pixelsPerPoint)}).ToList()
            Dim bmp As New Bitmap(Math.Max(1, CInt(Math.Ceiling(items.Max(Function(i) i.Box.Right)))), Math.Max(1, CInt(Math.Ceiling(items.Max(Function(i) i.Box.Bottom)))))
            Using g As Graphics = Graphics.FromImage(bmp), br As New SolidBrush(FillColor)
                g.Clear(Color.White)
                For Each i In items
                    If i.Type = Microsoft.Office.Core.MsoAutoShapeType.msoShapeOval Then g.FillEllipse(br, i.Box) Else g.FillRectangle(br, i.Box)
                Next
            End Using
            Return bmp
        End Function

        ''' Makes the shapes the clipboard holds on sheet, their group's corner at the active cell, and
        ''' selects them; False when the clipboard holds no shapes.
        Friend Shared Function PasteTo(ByVal sheet As Worksheet) As Boolean
            Dim dobj As IDataObject = Clipboard.GetDataObject()
            If dobj Is Nothing Then Return False
            Dim ms As IO.MemoryStream = TryCast(If(dobj.GetData(FORMAT_SHAPES), dobj.GetData(FORMAT_SLIDES)), IO.MemoryStream)
            If ms Is Nothing Then Return False
            Dim doc As New XmlDocument()
            doc.LoadXml(Text.Encoding.UTF8.GetString(ms.ToArray()))
            Dim corner As PointF = sheet.ActiveCellCorner()
            Dim pasted As New List(Of Shape)
            For Each e As XmlElement In doc.DocumentElement.SelectNodes("Shape")
                pasted.Add(sheet.Shapes.AddShape(CInt(e.GetAttribute("type")), corner.X + XmlConvert.ToSingle(e.GetAttribute("left")), corner.Y + XmlConvert.ToSingle(e.GetAttribute("top")),
                                                 XmlConvert.ToSingle(e.GetAttribute("width")), XmlConvert.ToSingle(e.GetAttribute("height"))))
            Next
            sheet.SelectedShapes = pasted
            sheet.ShapesSelectedWith = sheet.Selected
            Return pasted.Count > 0
        End Function
    End Class

    Partial Public MustInherit Class _Application
        Private Sub OnPasteShapes(ByVal destination As Range, ByRef handled As Boolean)
            handled = ShapeRange.PasteTo(destination.Worksheet)
        End Sub
    End Class

End Namespace
