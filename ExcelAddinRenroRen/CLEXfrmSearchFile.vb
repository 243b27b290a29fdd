' Searches a chosen folder for .ssx files and lists each Spreadsheet element whose Tag values
' match the entered pattern. Each file is loaded with fendaNix and its Spreadsheet elements are
' scanned. A matching element is stored on its grid row: the whole XmlDocument goes in the row's
' Tag, and the element goes in the name cell's Tag. The Add button later appends the checked rows'
' documents to lstXmlDocMomentary. Double-clicking a row or pressing the clipboard button decodes
' the element, puts it on the clipboard, and pastes it into the active Excel sheet.
Imports System.Text.RegularExpressions
Imports System.Xml
Imports evnobex
Imports Excel = Microsoft.Office.Interop.Excel

Public Class CLEXfrmSearchFile
    ''' <summary>
    ''' Prefills the folder textbox on Load and is the starting path of the folder browser, so set
    ''' it before the form is shown.
    ''' </summary>
    Private m_sDataFolder As String
    ''' <summary>
    ''' Never created here: the caller must assign a list before Add is pressed, and btnAdd_Click
    ''' only appends to it.
    ''' </summary>
    Private m_lstXmlDocMomentary As List(Of XmlDocument)
    Public Property sDataFolder() As String
        Get
            Return Me.m_sDataFolder
        End Get
        Set(ByVal Value As String)
            Me.m_sDataFolder = Value
        End Set
    End Property

    Public Property lstXmlDocMomentary() As List(Of XmlDocument)
        Get
            Return Me.m_lstXmlDocMomentary
        End Get
        Set(ByVal Value As List(Of XmlDocument))
            Me.m_lstXmlDocMomentary = Value
        End Set
    End Property

    ''' <summary>
    ''' The checkbox column is added first, so the grid layout is fixed: 0 is the check, 1 is the
    ''' part name and 2 is the file path. The other handlers rely on these indexes.
    ''' </summary>
    Private Sub frmSearchOasX_Load(sender As Object, _
                                   e As EventArgs) Handles MyBase.Load
        Dim chk As New DataGridViewCheckBoxColumn
        chk.Width = 20
        Me.dgvSearchResult.Columns.Add(chk)
        Me.dgvSearchResult.ColumnHeadersVisible = False

        Dim img As New DataGridViewImageColumn
        Me.dgvSearchResult.Columns.Add("PartsName", "部品名")
        Me.dgvSearchResult.Columns("PartsName").Width = 140
        Me.dgvSearchResult.Columns("PartsName").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgvSearchResult.Columns.Add("File", "ファイル")
        Me.dgvSearchResult.Columns("File").Width = 200
        Me.dgvSearchResult.Columns("File").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgvSearchResult.RowHeadersVisible = False

        'Name and file columns of DataGridView
        Me.dgvSearchResult.Columns(1).ReadOnly = True
        Me.dgvSearchResult.Columns(2).ReadOnly = True

        Me.ToolTip1.SetToolTip(Me.pbxCheckAll, _
                               "全てチェックする")
        Me.ToolTip1.SetToolTip(Me.pbxUnCheckAll, _
                               "全てのチェックを外す")
        Me.ToolTip1.SetToolTip(Me.pbxReverseAll, _
                               "全てのチェックを反転する")

        Me.txbFolderName.Text = Me.m_sDataFolder
        cAddinUtility.LocateCenter(Me)
        Me.tsslMessage.Text = ""
    End Sub

    Private Sub btnSelectFolder_Click(sender As Object, _
                                      e As EventArgs) Handles btnSelectFolder.Click
        Dim fbt As New FolderBrowserDialog
        fbt.Description = "フォルダを指定してください。"
        fbt.RootFolder = Environment.SpecialFolder.MyComputer
        fbt.SelectedPath = Me.m_sDataFolder
        fbt.ShowNewFolderButton = False
        ' Only an OK result changes the textbox; m_sDataFolder itself is left unchanged.
        If fbt.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then _
                                Me.txbFolderName.Text = fbt.SelectedPath
    End Sub

    Private Sub btnSearch_Click(sender As Object, _
                                e As EventArgs) Handles btnSearch.Click
        Me.tsslMessage.Text = ""
        If Me.txbFolderName.Text.Length = 0 Then
            MsgBox("検索フォルダを入力して下さい", MsgBoxStyle.Exclamation, "oasx検索")
            Exit Sub
        End If
        If Me.txbTagWord.Text.Length = 0 Then
            MsgBox("検索語を入力して下さい", MsgBoxStyle.Exclamation, "oasx検索")
            Exit Sub
        End If
        Dim rtn As evnobexReturns
        ' Only I/O and access errors are caught here, since directory enumeration is lazy and can
        ' throw inside Search's loop. Pattern errors come back through the return code instead.
        Try
            rtn = Search(Me.txbFolderName.Text, Me.txbTagWord.Text)
        Catch ex As Exception When TypeOf ex Is System.IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
            Me.tsslMessage.Text = ""
            MsgBox(ex.Message, MsgBoxStyle.Critical, "oasx検索")
            Exit Sub
        End Try
        ' A nonzero code means Search stopped at a bad pattern; rows added for earlier files stay
        ' in the grid.
        If rtn.Code <> 0 Then
            MsgBox(rtn.ErrorMessages(0), MsgBoxStyle.Critical, "oasx検索")
            Exit Sub
        End If
    End Sub

    Private Function Search(ByVal sParentFolder As String, _
                            ByVal sKeyword As String) As evnobexReturns
        Dim rtn As New evnobexReturns
        Dim aryFiles As IEnumerable(Of String)
        ' Deep search also walks every subfolder below the chosen one.
        If Me.ckbxDeepSearch.Checked Then
            aryFiles = System.IO.Directory.EnumerateFiles(sParentFolder, "*.ssx", IO.SearchOption.AllDirectories)
        Else
            aryFiles = System.IO.Directory.EnumerateFiles(sParentFolder, "*.ssx", IO.SearchOption.TopDirectoryOnly)
        End If
        Me.tsslMessage.Text = "検索中..."
        ' Lets the status label repaint before the possibly long scan begins.
        Application.DoEvents()
        ' Each search replaces the previous results rather than adding to them.
        Me.dgvSearchResult.Rows.Clear()
        Dim frmOwner As CLEXfrmClipExcel = DirectCast(Me.Owner, CLEXfrmClipExcel)
        For Each strFile As String In aryFiles
            Dim bFail As Boolean = False
            Dim xml As New fendaNix
            xml.Load(strFile)
            ' A file that fails to load is skipped without any message.
            If xml.Result.Code <> 0 Then
                bFail = True
            End If
            If Not bFail Then
                ' Only Spreadsheet elements directly under the root are searched.
                Dim lstSpreadsheet As XmlNodeList = xml.ElementRoot.SelectNodes("Spreadsheet")
                '1ファイルで複数Spreadsheetに同一タグがある場合は、
                '別行にする
                For Each elmSpreadsheet As XmlElement In lstSpreadsheet
                    Dim sName As String = elmSpreadsheet.GetAttribute("name")
                    Dim lstTags As XmlNodeList = elmSpreadsheet.SelectNodes("Tag")
                    For Each elmTag As XmlElement In lstTags
                        Dim sTagValue As String = elmTag.GetAttribute("value")
                        Dim mc As MatchCollection
                        Try
                            ' The keyword is used as a regular expression, not literal text. For
                            ' example, "bolt|nut" matches a tag value containing either word. An
                            ' invalid pattern such as "(" throws, which becomes code 100 and ends
                            ' the whole search.
                            mc = Regex.Matches(sTagValue, sKeyword)
                        Catch ex As Exception
                            rtn.Code = 100
                            rtn.AddErrorMessage(ex.Message)
                            Return rtn
                        End Try
                        If mc.Count > 0 Then
                            Dim dgvRow As New DataGridViewRow
                            dgvRow.CreateCells(Me.dgvSearchResult)
                            dgvRow.Cells(1).Value = sName
                            dgvRow.Cells(1).Style.WrapMode = DataGridViewTriState.True
                            dgvRow.Cells(2).Value = strFile
                            dgvRow.Cells(2).Style.WrapMode = DataGridViewTriState.True
                            ' The row keeps the whole file's document, shared by rows from the
                            ' same file; the name cell keeps the matching Spreadsheet element.
                            dgvRow.Tag = xml.xmlDocument
                            dgvRow.Cells(1).Tag = elmSpreadsheet
                            Me.dgvSearchResult.Rows.Add(dgvRow)
                            ' This leaves only the Tag loop, so one Spreadsheet gives at most one
                            ' row however many of its tags match. The next Spreadsheet in the same
                            ' file is still checked, so a file with two matching Spreadsheets
                            ' yields two rows.
                            Exit For
                        End If
                    Next
                Next
            End If
        Next
        Me.tsslMessage.Text = Me.dgvSearchResult.Rows.Count & "個見つかりました。"
        Return rtn
    End Function

    ''' <summary>
    ''' Rows from the same file share one XmlDocument, so checking two such rows adds that document
    ''' to the list twice.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, _
                             e As EventArgs) Handles btnAdd.Click
        Dim frmOwner As CLEXfrmClipExcel = DirectCast(Me.Owner, CLEXfrmClipExcel)
        For Each dgvRow As DataGridViewRow In Me.dgvSearchResult.Rows
            If Not dgvRow.IsNewRow Then
                ' A checkbox never touched holds Nothing, which CBool turns into False, so that
                ' row counts as unchecked.
                If CBool(dgvRow.Cells(0).Value) Then
                    Dim xmlDoc As XmlDocument = DirectCast(dgvRow.Tag, XmlDocument)
                    Me.m_lstXmlDocMomentary.Add(xmlDoc)
                End If
            End If
        Next
        Me.tsslMessage.Text = "ホワイトボードへ追加しました。"
    End Sub

    Private Sub pbxCheckAll_Click(sender As Object, _
                                  e As EventArgs) Handles pbxCheckAll.Click
        If Me.dgvSearchResult.Rows.Count = 0 Then Exit Sub
        ' Moving the current cell onto the name column ends any edit pending in a checkbox cell
        ' before all the values are overwritten.
        Me.dgvSearchResult.CurrentCell = Me.dgvSearchResult.CurrentRow.Cells(1)
        For Each dgvRow As DataGridViewRow In Me.dgvSearchResult.Rows
            dgvRow.Cells(0).Value = True
        Next
    End Sub

    Private Sub pbxUnCheckAll_Click(sender As Object, _
                                    e As EventArgs) Handles pbxUnCheckAll.Click
        If Me.dgvSearchResult.Rows.Count = 0 Then Exit Sub
        Me.dgvSearchResult.CurrentCell = Me.dgvSearchResult.CurrentRow.Cells(1)
        For Each dgvRow As DataGridViewRow In Me.dgvSearchResult.Rows
            dgvRow.Cells(0).Value = False
        Next
    End Sub

    Private Sub pbxReverseAll_Click(sender As Object, _
                                    e As EventArgs) Handles pbxReverseAll.Click
        If Me.dgvSearchResult.Rows.Count = 0 Then Exit Sub
        Me.dgvSearchResult.CurrentCell = Me.dgvSearchResult.CurrentRow.Cells(1)
        For Each dgvRow As DataGridViewRow In Me.dgvSearchResult.Rows
            ' A checkbox that was never set holds Nothing, which does not compare equal to True,
            ' so such a row becomes checked.
            If dgvRow.Cells(0).Value = True Then
                dgvRow.Cells(0).Value = False
            Else
                dgvRow.Cells(0).Value = True
            End If
        Next
    End Sub

    Private Sub dgvSearchResult_CellMouseDoubleClick(sender As Object, _
                                                     e As DataGridViewCellMouseEventArgs) Handles dgvSearchResult.CellMouseDoubleClick
        If Me.dgvSearchResult.CurrentRow Is Nothing Then Exit Sub
        If Me.dgvSearchResult.CurrentCell Is Nothing Then Exit Sub
        ' Only a double click on the name column pastes; clicks on the check or file columns do
        ' nothing.
        If Me.dgvSearchResult.CurrentCell.ColumnIndex <> 1 Then Exit Sub
        Me.PasteToSheet()
        Me.tsslMessage.Text = "シートに貼り付けました。"
    End Sub


    Private Sub btnToClipboard_Click(sender As Object, _
                                     e As EventArgs) Handles btnToClipboard.Click
        ' Unlike the double click, this pastes the current row whichever column holds the current
        ' cell.
        If Me.dgvSearchResult.CurrentRow Is Nothing Then Exit Sub
        If Me.dgvSearchResult.CurrentCell Is Nothing Then Exit Sub
        Me.PasteToSheet()
        Me.tsslMessage.Text = "シートに貼り付けました。"
    End Sub


    Private Sub PasteToSheet()
        ' The part pasted is the Spreadsheet element that matched, kept on the name cell.
        Dim elmParts As XmlElement = DirectCast(Me.dgvSearchResult.CurrentRow.Cells(1).Tag, XmlElement)
        SetClipboardAndTableExec(elmParts)
    End Sub

    ''' <summary>
    ''' The element's value attribute holds Base64 spreadsheet XML and its image attribute holds a
    ''' Base64 picture. Both go into one DataObject under the Bitmap and "XML Spreadsheet" formats,
    ''' so Excel's paste can take the spreadsheet form. Saved row heights and column widths are then
    ''' reapplied from the active cell.
    ''' </summary>
    Sub SetClipboardAndTableExec(ByVal xmlElmParts As Xml.XmlElement)

        Dim strWholeXmlSs As String = xmlElmParts.GetAttribute("value")
        ' Text that is not valid Base64 throws a FormatException here, and this method does not
        ' catch it.
        Dim bWholeXmlSs As Byte() = Convert.FromBase64String(strWholeXmlSs)
        Dim msXml As New System.IO.MemoryStream(bWholeXmlSs)

        Dim strImage As String = xmlElmParts.GetAttribute("image")
        Dim bImage As Byte() = Convert.FromBase64String(strImage)
        Dim img As Image = Image.FromStream(New System.IO.MemoryStream(bImage), True)

        'Clipboard
        Dim dataTemp As New DataObject
        dataTemp.SetData(DataFormats.Bitmap, img)
        dataTemp.SetData("XML Spreadsheet", msXml)
        ' The True argument keeps the data on the clipboard after the application exits.
        Clipboard.SetDataObject(dataTemp, True)

        'Paste to active cell. If it fails, leave the subroutine.
        Try
            ' Pastes at the active cell of whichever sheet is active; any failure, such as a chart
            ' being active, is shown and the sizing is skipped.
            Globals.ThisAddIn.Application.ActiveSheet.Paste()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "部品貼付け")
            Exit Sub
        End Try

        'Restore the row heights and column widths from the saved cell sizes
        Dim elmeSizes As XmlElement = DirectCast(xmlElmParts.SelectSingleNode("CELL_SIZE[1]"), XmlElement)
        If elmeSizes IsNot Nothing Then
            Dim xnlRows As XmlNodeList = elmeSizes.SelectNodes("ROW")
            Dim xnlCols As XmlNodeList = elmeSizes.SelectNodes("COL")
            Dim xelmSize As XmlElement
            Dim xrAct As Excel.Range = Globals.ThisAddIn.Application.ActiveCell
            ' ROW elements apply in document order to successive rows, starting at the active
            ' cell's own row. For example, values 15, 20 and 30 with B5 active set rows 5, 6 and
            ' 7.
            For iCounter As Integer = 1 To xnlRows.Count
                xelmSize = DirectCast(xnlRows(iCounter - 1), XmlElement)
                xrAct.Offset(iCounter - 1, 0).Rows(1).RowHeight = CDbl(xelmSize.GetAttribute("value"))
            Next
            ' COL elements do the same across columns, starting at the active cell's column. A
            ' missing value attribute reads as an empty string, which CDbl rejects with an
            ' exception.
            For iCounter As Integer = 1 To xnlCols.Count
                xelmSize = DirectCast(xnlCols(iCounter - 1), XmlElement)
                xrAct.Offset(0, iCounter - 1).Columns(1).ColumnWidth = CDbl(xelmSize.GetAttribute("value"))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Closes with a Cancel result; results already added to lstXmlDocMomentary stay there.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
