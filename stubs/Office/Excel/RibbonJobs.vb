' Stands in for the Excel object model (Microsoft.Office.Interop.Excel): a copied range on the clipboard
' under "XML Spreadsheet", the format Excel gives copied cells, and a paste that reads it back when
' someone else has put it there (so the copy waiting on the sheet is over, as in Excel). The data
' under that name is this stand-in's own: the block's cells (value, number format, fill, font colour,
' underline and edges) written as plain XML.
Imports System.Windows.Forms
Imports System.Xml

Namespace Microsoft.Office.Interop.Excel

    Partial Public MustInherit Class _Application
        Private Const FORMAT_SPREADSHEET As String = "XML Spreadsheet"
        ''' Marks the clipboard data of this application's copy; its number tells one copy from the next.
        Private Const FORMAT_COPY_MARK As String = "Excel stand-in copy"
        Private m_CopySerial As Integer

        Private Sub OnCopy(ByVal source As Range, ByVal cut As Boolean)
            m_CopySerial += 1
            Dim dobj As New DataObject()
            dobj.SetData(FORMAT_SPREADSHEET, New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(SpreadsheetXml(source).OuterXml)))
            dobj.SetData(FORMAT_COPY_MARK, m_CopySerial.ToString())
            Clipboard.SetDataObject(dobj, True)
        End Sub

        Private Sub OnPaste(ByVal destination As Range, ByVal pasteType As Integer, ByRef handled As Boolean)
            Dim dobj As IDataObject = Clipboard.GetDataObject()
            If dobj Is Nothing OrElse Not dobj.GetDataPresent(FORMAT_SPREADSHEET) Then Return
            If dobj.GetDataPresent(FORMAT_COPY_MARK) AndAlso CStr(dobj.GetData(FORMAT_COPY_MARK)) = m_CopySerial.ToString() AndAlso CInt(CutCopyMode) <> 0 Then Return
            Dim ms As IO.MemoryStream = TryCast(dobj.GetData(FORMAT_SPREADSHEET), IO.MemoryStream)
            If ms Is Nothing Then Return
            Dim doc As New XmlDocument()
            doc.LoadXml(Text.Encoding.UTF8.GetString(ms.ToArray()))
            If doc.DocumentElement.Name <> "Copy" Then Return
            CutCopyMode = False
            Dim pasted As Range = PasteSpreadsheetXml(doc.DocumentElement, destination, pasteType)
            If pasted.Worksheet.IsActive() Then pasted.Select()
            handled = True
        End Sub

        Private Shared Function SpreadsheetXml(ByVal source As Range) As XmlDocument
            Dim sheet As Worksheet = source.Worksheet
            Dim a As XlRect = source.ClippedAreas()(0)
            Dim doc As New XmlDocument()
            Dim root As XmlElement = doc.AppendChild(doc.CreateElement("Copy"))
            root.SetAttribute("rows", a.Rows.ToString())
            root.SetAttribute("cols", a.Cols.ToString())
            For r As Integer = a.R1 To a.R2
                For c As Integer = a.C1 To a.C2
                    Dim data As CellData = sheet.CellAt(r, c)
                    If data Is Nothing Then Continue For
                    Dim e As XmlElement = root.AppendChild(doc.CreateElement("Cell"))
                    e.SetAttribute("r", (r - a.R1 + 1).ToString())
                    e.SetAttribute("c", (c - a.C1 + 1).ToString())
                    If TypeOf data.Value Is String Then
                        e.SetAttribute("text", CStr(data.Value))
                    ElseIf TypeOf data.Value Is Boolean Then
                        e.SetAttribute("bool", XmlConvert.ToString(CBool(data.Value)))
                    ElseIf data.Value IsNot Nothing Then
                        e.SetAttribute("number", XmlConvert.ToString(CDbl(data.Value)))
                    End If
                    If data.Formula IsNot Nothing Then e.SetAttribute("formula", data.Formula)
                    e.SetAttribute("format", data.NumberFormat)
                    If data.HasFill Then e.SetAttribute("fill", data.FillColor.ToString())
                    If Not data.FontAutomatic Then e.SetAttribute("font", data.FontColor.ToString())
                    e.SetAttribute("underline", data.Underline.ToString())
                    If data.LeftEdge IsNot Nothing Then e.SetAttribute("left", EdgeText(data.LeftEdge))
                    If data.TopEdge IsNot Nothing Then e.SetAttribute("top", EdgeText(data.TopEdge))
                Next
                Dim rc As CellData = sheet.CellAt(r, a.C2 + 1)
                If rc IsNot Nothing Then AddOuterEdge(root, "Right", "r", r - a.R1 + 1, rc.LeftEdge)
            Next
            For c As Integer = a.C1 To a.C2
                Dim bc As CellData = sheet.CellAt(a.R2 + 1, c)
                If bc IsNot Nothing Then AddOuterEdge(root, "Bottom", "c", c - a.C1 + 1, bc.TopEdge)
            Next
            Return doc
        End Function

        ''' A Right (or Bottom) element for the edge past the block's right (or bottom) side, if it has one.
        Private Shared Sub AddOuterEdge(ByVal root As XmlElement, ByVal name As String, ByVal at As String, ByVal n As Integer, ByVal edge As EdgeData)
            If edge Is Nothing Then Return
            Dim e As XmlElement = root.AppendChild(root.OwnerDocument.CreateElement(name))
            e.SetAttribute(at, n.ToString())
            e.SetAttribute("edge", EdgeText(edge))
        End Sub

        ''' Writes the copied block at destination's top-left cell: values, formats or both, as
        ''' pasteType says; returns the block written.
        Private Shared Function PasteSpreadsheetXml(ByVal root As XmlElement, ByVal destination As Range, ByVal pasteType As Integer) As Range
            Dim sheet As Worksheet = destination.Worksheet
            Dim d As XlRect = destination.AreaList(0)
            Dim rows As Integer = Math.Min(CInt(root.GetAttribute("rows")), MaxRows - d.R1 + 1)
            Dim cols As Integer = Math.Min(CInt(root.GetAttribute("cols")), MaxCols - d.C1 + 1)
            Dim copied As New Dictionary(Of Long, CellData)
            For Each e As XmlElement In root.SelectNodes("Cell")
                copied(CellKey(CInt(e.GetAttribute("r")), CInt(e.GetAttribute("c")))) = CellFrom(e)
            Next
            Dim withValues As Boolean = pasteType <> XlPasteType.xlPasteFormats
            Dim withFormats As Boolean = pasteType <> XlPasteType.xlPasteValues
            For i As Integer = 1 To rows
                For j As Integer = 1 To cols
                    Dim data As CellData = Nothing
                    If Not copied.TryGetValue(CellKey(i, j), data) Then data = New CellData()
                    Dim r As Integer = d.R1 + i - 1, c As Integer = d.C1 + j - 1
                    If withValues AndAlso withFormats Then
                        sheet.PutCell(r, c, data)
                    Else
                        Dim target As CellData = sheet.EnsureCell(r, c)
                        If withValues Then
                            target.Value = data.Value
                            target.Formula = data.Formula
                        Else
                            target.CopyFormatFrom(data)
                            target.LeftEdge = data.LeftEdge
                            target.TopEdge = data.TopEdge
                        End If
                    End If
                Next
            Next
            If withFormats Then
                For i As Integer = 1 To rows
                    Dim e As XmlElement = root.SelectSingleNode("Right[@r='" & i & "']")
                    If e IsNot Nothing OrElse sheet.CellAt(d.R1 + i - 1, d.C1 + cols) IsNot Nothing Then sheet.EnsureCell(d.R1 + i - 1, d.C1 + cols).LeftEdge = If(e Is Nothing, Nothing, EdgeFrom(e.GetAttribute("edge")))
                Next
                For j As Integer = 1 To cols
                    Dim e As XmlElement = root.SelectSingleNode("Bottom[@c='" & j & "']")
                    If e IsNot Nothing OrElse sheet.CellAt(d.R1 + rows, d.C1 + j - 1) IsNot Nothing Then sheet.EnsureCell(d.R1 + rows, d.C1 + j - 1).TopEdge = If(e Is Nothing, Nothing, EdgeFrom(e.GetAttribute("edge")))
                Next
            End If
            Return New Range(sheet, New XlRect(d.R1, d.C1, d.R1 + rows - 1, d.C1 + cols - 1))
        End Function

        Private Shared Function CellFrom(ByVal e As XmlElement) As CellData
            Dim data As New CellData()
            If e.HasAttribute("text") Then
                data.Value = e.GetAttribute("text")
            ElseIf e.HasAttribute("bool") Then
                data.Value = XmlConvert.ToBoolean(e.GetAttribute("bool"))
            ElseIf e.HasAttribute("number") Then
                data.Value = XmlConvert.ToDouble(e.GetAttribute("number"))
            End If
            If e.HasAttribute("formula") Then data.Formula = e.GetAttribute("formula")
            data.NumberFormat = e.GetAttribute("format")
            data.HasFill = e.HasAttribute("fill")
            If data.HasFill Then data.FillColor = CInt(e.GetAttribute("fill"))
            data.FontAutomatic = Not e.HasAttribute("font")
            If Not data.FontAutomatic Then data.FontColor = CInt(e.GetAttribute("font"))
            data.Underline = CInt(e.GetAttribute("underline"))
            If e.HasAttribute("left") Then data.LeftEdge = EdgeFrom(e.GetAttribute("left"))
            If e.HasAttribute("top") Then data.TopEdge = EdgeFrom(e.GetAttribute("top"))
            Return data
        End Function

        ''' An edge as "line style,weight,colour".
        Private Shared Function EdgeText(ByVal edge As EdgeData) As String
            Return String.Join(",", edge.LineStyle, edge.Weight, edge.Color)
        End Function

        Private Shared Function EdgeFrom(ByVal text As String) As EdgeData
            Dim parts() As String = text.Split(","c)
            Return New EdgeData With {.LineStyle = CInt(parts(0)), .Weight = CInt(parts(1)), .Color = CInt(parts(2))}
        End Function
    End Class

End Namespace
