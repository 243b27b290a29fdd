' Stands in for the Excel object model (Microsoft.Office.Interop.Excel): a copied range on the clipboard
' under "XML Spreadsheet", the format Excel gives copied cells, and a paste that reads it back when
' someone else has put it there (so the copy waiting on the sheet is over, as in Excel). The data
' under that name is SpreadsheetML: the block's column widths, row heights and cells (value, formula,
' number format, fill, font colour, underline and edges).
Imports System.Windows.Forms
Imports System.Xml

Namespace Microsoft.Office.Interop.Excel

    Partial Public MustInherit Class _Application
        Private Const FORMAT_SPREADSHEET As String = "XML Spreadsheet"
        Private Const SS As String = "urn:schemas-microsoft-com:office:spreadsheet"
        ''' Border weights in the order SpreadsheetML numbers them, 0 (hairline) to 3 (thick).
        Private Shared ReadOnly WEIGHTS() As Integer = {XlBorderWeight.xlHairline, XlBorderWeight.xlThin, XlBorderWeight.xlMedium, XlBorderWeight.xlThick}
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
            If doc.DocumentElement.LocalName <> "Workbook" OrElse doc.DocumentElement.NamespaceURI <> SS Then Return
            CutCopyMode = False
            Dim pasted As Range = PasteSpreadsheetXml(doc.DocumentElement, destination, pasteType)
            If pasted.Worksheet.IsActive() Then pasted.Select()
            handled = True
        End Sub

        Private Shared Function SpreadsheetXml(ByVal source As Range) As XmlDocument
            Dim sheet As Worksheet = source.Worksheet
            Dim a As XlRect = source.ClippedAreas()(0)
            Dim doc As New XmlDocument()
            Dim book As XmlElement = doc.AppendChild(doc.CreateElement("Workbook", SS))
            book.SetAttribute("xmlns:ss", SS)
            Dim styles As XmlElement = Child(book, "Styles")
            Dim table As XmlElement = Child(Child(book, "Worksheet"), "Table")
            SetSs(table, "ExpandedColumnCount", a.Cols)
            SetSs(table, "ExpandedRowCount", a.Rows)
            For c As Integer = a.C1 To a.C2
                SetSs(Child(table, "Column"), "Width", sheet.ColumnPixelsOf(c) * 0.75)
            Next
            Dim styleIds As New Dictionary(Of String, String)
            For r As Integer = a.R1 To a.R2
                Dim row As XmlElement = Child(table, "Row")
                SetSs(row, "Height", sheet.RowHeightOf(r))
                For c As Integer = a.C1 To a.C2
                    Dim data As CellData = sheet.CellAt(r, c)
                    Dim rightCell As CellData = If(c = a.C2, sheet.CellAt(r, c + 1), Nothing)
                    Dim belowCell As CellData = If(r = a.R2, sheet.CellAt(r + 1, c), Nothing)
                    Dim rightEdge As EdgeData = If(rightCell Is Nothing, Nothing, rightCell.LeftEdge)
                    Dim bottomEdge As EdgeData = If(belowCell Is Nothing, Nothing, belowCell.TopEdge)
                    If data Is Nothing AndAlso rightEdge Is Nothing AndAlso bottomEdge Is Nothing Then Continue For
                    If data Is Nothing Then data = New CellData()
                    Dim cell As XmlElement = Child(row, "Cell")
                    SetSs(cell, "Index", c - a.C1 + 1)
                    If data.Formula IsNot Nothing Then SetSs(cell, "Formula", data.Formula)
                    If data.Value IsNot Nothing Then
                        Dim value As XmlElement = Child(cell, "Data")
                        If TypeOf data.Value Is String Then
                            SetSs(value, "Type", "String")
                            value.InnerText = CStr(data.Value)
                        ElseIf TypeOf data.Value Is Boolean Then
                            SetSs(value, "Type", "Boolean")
                            value.InnerText = If(CBool(data.Value), "1", "0")
                        Else
                            SetSs(value, "Type", "Number")
                            value.InnerText = XmlConvert.ToString(CDbl(data.Value))
                        End If
                    End If
                    Dim style As XmlElement = StyleOf(doc, data, rightEdge, bottomEdge)
                    Dim id As String = Nothing
                    If Not styleIds.TryGetValue(style.InnerXml, id) Then
                        id = "s" & (styleIds.Count + 1)
                        styleIds(style.InnerXml) = id
                        SetSs(style, "ID", id)
                        styles.AppendChild(style)
                    End If
                    SetSs(cell, "StyleID", id)
                Next
            Next
            Return doc
        End Function

        ''' A Style for a cell's number format, font, fill and edges: its own left and top ones, and the
        ''' right and bottom ones past the block's side.
        Private Shared Function StyleOf(ByVal doc As XmlDocument, ByVal data As CellData, ByVal rightEdge As EdgeData, ByVal bottomEdge As EdgeData) As XmlElement
            ' Each style holds only the number format, font colour, underline, fill and edges.
            ' Excel's own XML Spreadsheet data also carries alignment and the font's name and
            ' size.
            Dim style As XmlElement = doc.CreateElement("Style", SS)
            Dim borders As XmlElement = Child(style, "Borders")
            AddBorder(borders, "Left", data.LeftEdge)
            AddBorder(borders, "Top", data.TopEdge)
            AddBorder(borders, "Right", rightEdge)
            AddBorder(borders, "Bottom", bottomEdge)
            Dim font As XmlElement = Child(style, "Font")
            If Not data.FontAutomatic Then SetSs(font, "Color", HtmlColor(data.FontColor))
            If data.Underline <> XlUnderlineStyle.xlUnderlineStyleNone Then SetSs(font, "Underline", [Enum].GetName(GetType(XlUnderlineStyle), data.Underline).Substring("xlUnderlineStyle".Length))
            If data.HasFill Then
                Dim interior As XmlElement = Child(style, "Interior")
                SetSs(interior, "Color", HtmlColor(data.FillColor))
                SetSs(interior, "Pattern", "Solid")
            End If
            SetSs(Child(style, "NumberFormat"), "Format", data.NumberFormat)
            Return style
        End Function

        Private Shared Sub AddBorder(ByVal borders As XmlElement, ByVal position As String, ByVal edge As EdgeData)
            If edge Is Nothing Then Return
            Dim e As XmlElement = Child(borders, "Border")
            SetSs(e, "Position", position)
            SetSs(e, "LineStyle", [Enum].GetName(GetType(XlLineStyle), edge.LineStyle).Substring(2))
            SetSs(e, "Weight", Array.IndexOf(WEIGHTS, edge.Weight))
            SetSs(e, "Color", HtmlColor(edge.Color))
        End Sub

        ''' Writes the copied block at destination's top-left cell: values, formats or both, as
        ''' pasteType says; returns the block written. Column widths and row heights stay as they are.
        Private Shared Function PasteSpreadsheetXml(ByVal root As XmlElement, ByVal destination As Range, ByVal pasteType As Integer) As Range
            Dim ns As New XmlNamespaceManager(root.OwnerDocument.NameTable)
            ns.AddNamespace("ss", SS)
            Dim table As XmlElement = root.SelectSingleNode("ss:Worksheet/ss:Table", ns)
            Dim rows As Integer = CInt(table.GetAttribute("ExpandedRowCount", SS))
            Dim cols As Integer = CInt(table.GetAttribute("ExpandedColumnCount", SS))
            Dim cells(rows - 1, cols - 1) As CellData
            Dim rightEdges(rows - 1) As EdgeData, bottomEdges(cols - 1) As EdgeData
            Dim i As Integer = 0
            For Each row As XmlElement In table.SelectNodes("ss:Row", ns)
                i = If(row.HasAttribute("Index", SS), CInt(row.GetAttribute("Index", SS)), i + 1)
                Dim j As Integer = 0
                For Each e As XmlElement In row.SelectNodes("ss:Cell", ns)
                    j = If(e.HasAttribute("Index", SS), CInt(e.GetAttribute("Index", SS)), j + 1)
                    Dim style As XmlElement = root.SelectSingleNode("ss:Styles/ss:Style[@ss:ID='" & e.GetAttribute("StyleID", SS) & "']", ns)
                    cells(i - 1, j - 1) = CellFrom(e, style, ns)
                    If j = cols Then rightEdges(i - 1) = BorderFrom(style, "Right", ns)
                    If i = rows Then bottomEdges(j - 1) = BorderFrom(style, "Bottom", ns)
                Next
            Next
            Return WriteBlock(destination, cells, rightEdges, bottomEdges, pasteType, False, False)
        End Function

        Private Shared Function CellFrom(ByVal e As XmlElement, ByVal style As XmlElement, ByVal ns As XmlNamespaceManager) As CellData
            Dim data As New CellData()
            Dim value As XmlElement = e.SelectSingleNode("ss:Data", ns)
            If value IsNot Nothing Then
                Select Case value.GetAttribute("Type", SS)
                    Case "String" : data.Value = value.InnerText
                    Case "Boolean" : data.Value = (value.InnerText = "1")
                    ' Any type other than String or Boolean is read as a number. Excel's own data
                    ' also uses the DateTime and Error types, which this stub has no case for.
                    Case Else : data.Value = XmlConvert.ToDouble(value.InnerText)
                End Select
            End If
            If e.HasAttribute("Formula", SS) Then data.Formula = e.GetAttribute("Formula", SS)
            If style Is Nothing Then Return data
            Dim format As XmlElement = style.SelectSingleNode("ss:NumberFormat", ns)
            If format IsNot Nothing Then data.NumberFormat = format.GetAttribute("Format", SS)
            Dim interior As XmlElement = style.SelectSingleNode("ss:Interior", ns)
            data.HasFill = interior IsNot Nothing AndAlso interior.HasAttribute("Color", SS)
            If data.HasFill Then data.FillColor = OleColor(interior.GetAttribute("Color", SS))
            Dim font As XmlElement = style.SelectSingleNode("ss:Font", ns)
            If font IsNot Nothing AndAlso font.HasAttribute("Color", SS) Then
                data.FontAutomatic = False
                data.FontColor = OleColor(font.GetAttribute("Color", SS))
            End If
            If font IsNot Nothing AndAlso font.HasAttribute("Underline", SS) Then data.Underline = CInt([Enum].Parse(GetType(XlUnderlineStyle), "xlUnderlineStyle" & font.GetAttribute("Underline", SS)))
            data.LeftEdge = BorderFrom(style, "Left", ns)
            data.TopEdge = BorderFrom(style, "Top", ns)
            Return data
        End Function

        Private Shared Function BorderFrom(ByVal style As XmlElement, ByVal position As String, ByVal ns As XmlNamespaceManager) As EdgeData
            Dim e As XmlElement = If(style Is Nothing, Nothing, style.SelectSingleNode("ss:Borders/ss:Border[@ss:Position='" & position & "']", ns))
            If e Is Nothing Then Return Nothing
            Return New EdgeData With {
                .LineStyle = CInt([Enum].Parse(GetType(XlLineStyle), "xl" & e.GetAttribute("LineStyle", SS))),
                .Weight = WEIGHTS(CInt(e.GetAttribute("Weight", SS))),
                .Color = OleColor(e.GetAttribute("Color", SS))}
        End Function

        Private Shared Function Child(ByVal parent As XmlElement, ByVal name As String) As XmlElement
            Return parent.AppendChild(parent.OwnerDocument.CreateElement(name, SS))
        End Function

        Private Shared Sub SetSs(ByVal e As XmlElement, ByVal name As String, ByVal value As Object)
            e.SetAttributeNode(e.OwnerDocument.CreateAttribute("ss", name, SS)).Value = Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
        End Sub

        ''' An Excel colour (red in the low byte) as "#RRGGBB", and back.
        Private Shared Function HtmlColor(ByVal color As Integer) As String
            Return Drawing.ColorTranslator.ToHtml(Drawing.Color.FromArgb(color And &HFF, (color >> 8) And &HFF, (color >> 16) And &HFF))
        End Function

        Private Shared Function OleColor(ByVal html As String) As Integer
            Return Drawing.ColorTranslator.ToOle(Drawing.ColorTranslator.FromHtml(html))
        End Function
    End Class

End Namespace
