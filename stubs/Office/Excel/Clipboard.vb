' Stands in for the Excel object model (Microsoft.Office.Interop.Excel): the picture of copied cells
' that Excel puts on the clipboard beside "XML Spreadsheet" (a bitmap and a PNG), drawn from the cells' sizes,
' fills, borders and shown text. The "XML Spreadsheet" data itself comes from OnCopy.
Imports System.Windows.Forms

Namespace Microsoft.Office.Interop.Excel

    Partial Public MustInherit Class _Application

        ''' Adds a bitmap and a PNG of the copied block to what OnCopy put on the clipboard.
        Private Sub OnCopyPicture(ByVal source As Range)
            Dim dobjOld As IDataObject = Clipboard.GetDataObject()
            Dim dobj As New DataObject()
            If dobjOld IsNot Nothing Then
                For Each sFormat As String In dobjOld.GetFormats(False)
                    dobj.SetData(sFormat, dobjOld.GetData(sFormat, False))
                Next
            End If
            Dim bmp As Bitmap = RangePicture(source)
            Dim png As New IO.MemoryStream()
            bmp.Save(png, Imaging.ImageFormat.Png)
            dobj.SetData(DataFormats.Bitmap, bmp)
            dobj.SetData("PNG", png)
            Clipboard.SetDataObject(dobj, True)
        End Sub

        ''' The first block of the range drawn as Excel shows it: a column is ColumnWidth * 7 + 5
        ''' pixels wide, a row RowHeight * 4 / 3 pixels high; a picture stops at 8192 pixels.
        Private Shared Function RangePicture(ByVal source As Range) As Bitmap
            Const MAX_PIXELS As Integer = 8192
            Dim sheet As Worksheet = source.Worksheet
            Dim a As XlRect = source.ClippedAreas()(0)
            Dim xs As New List(Of Integer) From {0}, ys As New List(Of Integer) From {0}
            For c As Integer = a.C1 To a.C2
                If xs(xs.Count - 1) >= MAX_PIXELS Then Exit For
                xs.Add(xs(xs.Count - 1) + CInt(sheet.ColumnPixelsOf(c)))
            Next
            For r As Integer = a.R1 To a.R2
                If ys(ys.Count - 1) >= MAX_PIXELS Then Exit For
                ys.Add(ys(ys.Count - 1) + CInt(sheet.RowHeightOf(r) * 4 / 3))
            Next
            Dim bmp As New Bitmap(Math.Max(1, Math.Min(MAX_PIXELS, xs(xs.Count - 1))), Math.Max(1, Math.Min(MAX_PIXELS, ys(ys.Count - 1))))
            Using g As Graphics = Graphics.FromImage(bmp), fnt As New System.Drawing.Font(FontFamily.GenericSansSerif, 9)
                g.Clear(Color.White)
                For r As Integer = 0 To ys.Count - 2
                    For c As Integer = 0 To xs.Count - 2
                        Dim rect As New Rectangle(xs(c), ys(r), xs(c + 1) - xs(c), ys(r + 1) - ys(r))
                        Dim data As CellData = sheet.CellAt(a.R1 + r, a.C1 + c)
                        If data IsNot Nothing AndAlso data.HasFill Then
                            Using br As New SolidBrush(ColorTranslator.FromOle(data.FillColor))
                                g.FillRectangle(br, rect)
                            End Using
                        End If
                        g.DrawRectangle(Pens.LightGray, rect)
                        If data Is Nothing Then Continue For
                        If data.LeftEdge IsNot Nothing Then g.DrawLine(Pens.Black, rect.Left, rect.Top, rect.Left, rect.Bottom)
                        If data.TopEdge IsNot Nothing Then g.DrawLine(Pens.Black, rect.Left, rect.Top, rect.Right, rect.Top)
                        If data.Value Is Nothing Then Continue For
                        Using br As New SolidBrush(If(data.FontAutomatic, Color.Black, ColorTranslator.FromOle(data.FontColor)))
                            g.DrawString(ShowText(data.Value, data.NumberFormat), fnt, br, rect)
                        End Using
                    Next
                Next
            End Using
            Return bmp
        End Function
    End Class

End Namespace
