' Searches a folder for .oasx files, whose XML holds AutoShape elements with Tag children, and
' lists each AutoShape that has a Tag value matching a regular expression the user types. Each
' listed shape becomes one grid row: a checkbox, a thumbnail decoded from the shape's base64 image
' attribute, and the file path. The row keeps the file's whole XmlDocument, and the image cell
' keeps the matched AutoShape element. Checked rows are added to the owner form's whiteboard
' through SearchBlankCell and SetAutoShape, while the current row can be pasted into the active
' Excel sheet through the clipboard. Owner must be an ATSPfrmWeAutoShape, because several handlers
' cast it directly, and sDataFolder should be set before the form loads.
Imports System.Windows.Forms
Imports System.IO
Public Class ATSPfrmSearchOasX

    ''' <summary>
    ''' Starting folder, copied into the folder box on load and preselected in the folder browser;
    ''' choosing a folder in the browser never writes back to it.
    ''' </summary>
    Private m_sDataFolder As String
    Public Property sDataFolder() As String
        Get
            Return m_sDataFolder
        End Get
        Set(ByVal value As String)
            m_sDataFolder = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the grid columns in code, so their indexes are fixed: 0 is the checkbox, 1 is the
    ''' thumbnail and 2 is the file path. Other handlers use Cells(0), Cells(1) and Cells(2) by
    ''' these indexes, so reordering the Add calls would break them.
    ''' </summary>
    Private Sub frmSearchOasX_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ウィンドウを中央に配置
        Dim oDataGridViewCheckBoxColumn As New DataGridViewCheckBoxColumn
        oDataGridViewCheckBoxColumn.Width = 20 'チェックボックスの幅を小さくする
        Me.dgvSearchResult.Columns.Add(oDataGridViewCheckBoxColumn)
        dgvSearchResult.ColumnHeadersVisible = False

        Dim oDataGridViewImageColumn As New DataGridViewImageColumn
        oDataGridViewImageColumn.Name = "oasx"
        oDataGridViewImageColumn.ValuesAreIcons = False
        oDataGridViewImageColumn.Image = New Bitmap(100, 100)
        oDataGridViewImageColumn.ImageLayout = DataGridViewImageCellLayout.Normal
        oDataGridViewImageColumn.Description = "oasx"
        Me.dgvSearchResult.Columns.Add(oDataGridViewImageColumn)

        Me.dgvSearchResult.Columns.Add("File", "ファイル")
        Me.dgvSearchResult.Columns("File").Width = 200
        Me.dgvSearchResult.Columns("File").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.dgvSearchResult.RowTemplate.Height = 64 '行の高さを設定

        Me.dgvSearchResult.RowHeadersVisible = False

        ' Only the checkbox column stays editable, so users can tick rows but not change the image
        ' or path.
        Me.dgvSearchResult.Columns(1).ReadOnly = True
        Me.dgvSearchResult.Columns(2).ReadOnly = True

        '各種コントロールのヒント
        ToolTip1.SetToolTip(Me.pbxCheckAll, "全てチェックする")
        ToolTip1.SetToolTip(Me.pbxUnCheckAll, "全てのチェックを外す")
        ToolTip1.SetToolTip(Me.pbxReverseAll, "全てのチェックを反転する")

        Me.txbFolderName.Text = m_sDataFolder

        cAddinUtility.LocateCenter(Me)

        Me.tsslMessage.Text = ""
    End Sub

    ''' <summary>
    ''' The chosen path goes only into the text box, so reopening the browser starts again from
    ''' m_sDataFolder.
    ''' </summary>
    Private Sub btnSelectFolder_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectFolder.Click
        Dim oFBD As New FolderBrowserDialog

        '上部に表示する説明テキストを指定する
        oFBD.Description = "フォルダを指定してください。"
        'ルートとなるフォルダを指定する
        oFBD.RootFolder = System.Environment.SpecialFolder.MyComputer
        '最初に選択するフォルダを指定する
        oFBD.SelectedPath = m_sDataFolder
        'ユーザーが新しいフォルダを作成できないようにする
        oFBD.ShowNewFolderButton = False

        'ダイアログを表示する
        If oFBD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Me.txbFolderName.Text = oFBD.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Both boxes must be non-empty before Search runs; on failure only the first error message is
    ''' shown, and any rows Search has already added stay in the grid.
    ''' </summary>
    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
        Me.tsslMessage.Text = ""
        If Me.txbFolderName.Text.Length = 0 Then
            MsgBox("検索フォルダを入力して下さい", MsgBoxStyle.Exclamation, "oasx検索")
            Exit Sub
        End If
        If Me.txbTagWord.Text.Length = 0 Then
            MsgBox("検索語を入力して下さい", MsgBoxStyle.Exclamation, "oasx検索")
            Exit Sub
        End If

        Dim oResults As evnobex.evnobexReturns
        oResults = Me.Search(Me.txbFolderName.Text, Me.txbTagWord.Text)

        If oResults.Code <> evnobex.evnobexReturns.evnobexResults.Success Then
            MsgBox(oResults.ErrorMessages(0), MsgBoxStyle.Critical, "oasx検索")
        End If
    End Sub

    ''' <summary>
    ''' Returns GeneralFailure with the exception message if the folder can't be enumerated or the
    ''' keyword is not a valid regular expression; otherwise it refills the grid and returns the
    ''' default result.
    ''' </summary>
    Private Function Search(ByVal sParentFolder As String, ByVal sKeyword As String) As evnobex.evnobexReturns
        Dim oResults As New evnobex.evnobexReturns()
        Dim asFiles As IEnumerable(Of String)
        Try
            If Me.ckbxDeepSearch.Checked = True Then
                asFiles = System.IO.Directory.EnumerateFiles(sParentFolder, "*.oasx", SearchOption.AllDirectories)
            Else
                asFiles = System.IO.Directory.EnumerateFiles(sParentFolder, "*.oasx", SearchOption.TopDirectoryOnly)
            End If
        Catch ex As Exception
            oResults.Code = evnobex.evnobexReturns.evnobexResults.GeneralFailure
            oResults.AddErrorMessage(ex.Message)
            Return oResults
        End Try
        ' DoEvents lets the status label repaint before the loop, which runs on the UI thread and
        ' blocks it.
        Me.tsslMessage.Text = "検索中..."
        Application.DoEvents()
        ' The grid is cleared only after enumeration started without error, so a bad folder leaves
        ' the previous results visible.
        Me.dgvSearchResult.Rows.Clear()

        Dim oForm As ATSPfrmWeAutoShape = DirectCast(Me.Owner, ATSPfrmWeAutoShape)
        For Each sFile In asFiles
            Dim bFail As Boolean = False


            ' A file that fails to load is skipped without a message.
            Dim oXml As New evnobex.fendaNix
            oXml.Load(sFile)
            If oXml.Result.Code <> evnobex.evnobexReturns.evnobexResults.Success Then
                bFail = True
            End If

            If bFail = False Then
                ' The relative XPath selects only AutoShape elements that are direct children of
                ' the root element.
                Dim xAutoShapeList As System.Xml.XmlNodeList = oXml.ElementRoot.SelectNodes("AutoShape")
                For Each oAutoShape As System.Xml.XmlElement In xAutoShapeList
                    Dim xTagNodeList As System.Xml.XmlNodeList = oAutoShape.SelectNodes("Tag")
                    For Each oTag As System.Xml.XmlElement In xTagNodeList
                        Dim sTagWord As String = oTag.GetAttribute("value")
                        Dim oMc As System.Text.RegularExpressions.MatchCollection
                        Try
                            ' The keyword is a regex pattern, not literal text: "ab.*" matches a
                            ' tag "abc". An invalid pattern such as "(" throws here and ends the
                            ' whole search, keeping the rows found so far.
                            oMc = System.Text.RegularExpressions.Regex.Matches(sTagWord, sKeyword)
                        Catch ex As Exception
                            oResults.Code = evnobex.evnobexReturns.evnobexResults.GeneralFailure
                            oResults.AddErrorMessage(ex.Message)
                            Return oResults
                        End Try

                        ' Any partial match counts, so the keyword "box" matches the tag
                        ' "textbox".
                        If oMc.Count > 0 Then
                            Dim oImage As Bitmap
                            Try
                                ' If decoding or loading the image fails, Exit For leaves the Tag
                                ' loop, so this shape gets no row and the search moves on to the
                                ' next AutoShape.
                                Dim aImage() As Byte = System.Convert.FromBase64String(oAutoShape.GetAttribute("image"))
                                Dim oMem As New IO.MemoryStream(aImage)
                                Dim oSrcImage As Image = Image.FromStream(oMem, True)
                                ' Copying into a new Bitmap lets the source image and its stream
                                ' be disposed, because an image from Image.FromStream needs its
                                ' stream kept open.
                                oImage = New Bitmap(oSrcImage)
                                oSrcImage.Dispose()
                                oMem.Dispose()
                            Catch ex As Exception
                                Exit For
                            End Try

                            Dim row = New DataGridViewRow()
                            row.Height = 64
                            row.CreateCells(Me.dgvSearchResult)

                            ' Scales the thumbnail to the image column width and to 64 pixels
                            ' high, matching the row height set above.
                            Dim oImage2 As Bitmap = oForm.ImageToCellImage(oImage, Me.dgvSearchResult.Columns(1).Width, 64).Value
                            If oAutoShape.HasAttribute("SlidesPackage") = True Then
                                oForm.SetSlideIcon(oImage2) 'スライドアイコンを追加
                            End If

                            row.Cells(1).Value = oImage2
                            ' The cell Tag holds the matched AutoShape element for PasteToSheet,
                            ' while the row Tag holds the whole document that btnAdd_Click passes
                            ' to SetAutoShape.
                            row.Cells(1).Tag = oAutoShape
                            row.Cells(2).Value = CStr(sFile)
                            row.Cells(2).Style.WrapMode = DataGridViewTriState.True
                            row.Tag = oXml.xmlDocument '表示用画像をやめて（オリジナルの）XmlDocumentとする

                            Me.dgvSearchResult.Rows.Add(row)

                            ' Leaves only the Tag loop, so the result is one row per matching
                            ' AutoShape: a file with two matching shapes gives two rows.
                            Exit For
                        End If

                    Next
                Next
            End If
        Next
        ' Counts grid rows, that is matching shapes rather than files.
        Me.tsslMessage.Text = Me.dgvSearchResult.Rows.Count & "個見つかりました。"

        Return oResults
    End Function

    ''' <summary>
    ''' Processes checked rows in grid order and stops at the first failure, so shapes from earlier
    ''' rows stay on the whiteboard.
    ''' </summary>
    Private Sub btnAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnAdd.Click
        Dim oResults As evnobex.evnobexReturns
        Dim oForm As ATSPfrmWeAutoShape = DirectCast(Me.Owner, ATSPfrmWeAutoShape)
        ' SetAutoShape fills the grid the palette shows, so the palette shows the whiteboard first.
        oForm.tvFolder.SelectedNode = oForm.tvFolder.Nodes(0)

        For Each row As DataGridViewRow In dgvSearchResult.Rows
            ' A checkbox the user never touched holds Nothing, and CBool(Nothing) is False, so
            ' that row is skipped.
            If (row.IsNewRow = False _
                AndAlso CBool(row.Cells(0).Value) = True) Then
                ' A blank cell is requested for each checked row, and its two returned values are
                ' passed straight to SetAutoShape.
                oResults = oForm.SearchBlankCell()
                If oResults.Code <> evnobex.evnobexReturns.evnobexResults.Success Then
                    MsgBox(oResults.ErrorMessages(0), MsgBoxStyle.Exclamation, "検索結果追加")
                    Return
                End If

                oResults = oForm.SetAutoShape("", DirectCast(row.Tag, System.Xml.XmlDocument), oResults.Values(0), oResults.Values(1))
                If oResults.Code <> evnobex.evnobexReturns.evnobexResults.Success Then
                    MsgBox(oResults.ErrorMessages(0), MsgBoxStyle.Exclamation, "検索結果追加")
                    Return
                End If
            End If
        Next
        ' This message also appears when no row was checked.
        Me.tsslMessage.Text = "ホワイトボードへ追加しました。"
    End Sub

    Private Sub pbxCheckAll_Click(sender As System.Object, e As System.EventArgs) Handles pbxCheckAll.Click
        If Me.dgvSearchResult.Rows.Count = 0 Then
            Return
        End If
        ' Moving the current cell to the image column ends any edit in progress on a checkbox
        ' before the loop sets the values.
        Me.dgvSearchResult.CurrentCell = dgvSearchResult.CurrentRow.Cells(1) '現在行の次がnullにならない様にセレクト変更

        For Each row As DataGridViewRow In dgvSearchResult.Rows
            row.Cells(0).Value = True
        Next

    End Sub

    Private Sub pbxUnCheckAll_Click(sender As System.Object, e As System.EventArgs) Handles pbxUnCheckAll.Click
        If Me.dgvSearchResult.Rows.Count = 0 Then
            Return
        End If
        Me.dgvSearchResult.CurrentCell = dgvSearchResult.CurrentRow.Cells(1) '現在行の次がnullにならない様にセレクト変更

        For Each row As DataGridViewRow In dgvSearchResult.Rows
            row.Cells(0).Value = False
        Next
    End Sub

    Private Sub pbxReverseAll_Click(sender As System.Object, e As System.EventArgs) Handles pbxReverseAll.Click
        If Me.dgvSearchResult.Rows.Count = 0 Then
            Return
        End If
        Me.dgvSearchResult.CurrentCell = dgvSearchResult.CurrentRow.Cells(1) '現在行の次がnullにならない様にセレクト変更

        For Each row As DataGridViewRow In dgvSearchResult.Rows
            ' An untouched cell holds Nothing, which compares as False, so the Else branch checks
            ' it.
            If row.Cells(0).Value = True Then
                row.Cells(0).Value = False
            Else
                row.Cells(0).Value = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Pastes only when the current cell is in the image column; double-clicks on the checkbox or
    ''' path do nothing.
    ''' </summary>
    Private Sub dgvSearchResult_CellMouseDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvSearchResult.CellMouseDoubleClick
        If Me.dgvSearchResult.CurrentRow Is Nothing OrElse Me.dgvSearchResult.CurrentCell Is Nothing Then
            Return
        End If
        If Me.dgvSearchResult.CurrentCell.ColumnIndex <> 1 Then
            Return
        End If

        PasteToSheet()
        Me.tsslMessage.Text = "シートに貼り付けました。"
    End Sub

    ''' <summary>
    ''' Does the same paste as a double-click, but from any column of the current row.
    ''' </summary>
    Private Sub btnToClipboard_Click(sender As System.Object, e As System.EventArgs) Handles btnToClipboard.Click
        If Me.dgvSearchResult.CurrentRow Is Nothing OrElse Me.dgvSearchResult.CurrentCell Is Nothing Then
            Return
        End If

        PasteToSheet()
        Me.tsslMessage.Text = "シートに貼り付けました。"
    End Sub

    ''' <summary>
    ''' The owner copies the current row's AutoShape to the clipboard, Excel pastes it into the
    ''' active sheet at its current selection, and the clipboard is then cleared. If the copy fails,
    ''' nothing is pasted and only the status text reports it.
    ''' </summary>
    Private Sub PasteToSheet()
        Dim oForm As ATSPfrmWeAutoShape = DirectCast(Me.Owner, ATSPfrmWeAutoShape)
        Dim oXmlDoc As System.Xml.XmlDocument = Me.dgvSearchResult.CurrentRow.Tag

        Dim oAutoShape As System.Xml.XmlElement = DirectCast(Me.dgvSearchResult.CurrentRow.Cells(1).Tag, System.Xml.XmlElement)

        Dim oResultsA As evnobex.evnobexReturns = oForm.SetClipboard(oAutoShape) 'oAutoShapeをクリップボードにコピー
        If oResultsA.Code <> evnobex.evnobexReturns.evnobexResults.Success Then
            Me.tsslMessage.Text = "クリップボードのコピーに失敗しました。"
            Return
        End If
        Globals.ThisAddIn.Application.ActiveSheet.Paste()
        Clipboard.Clear()
    End Sub

    ''' <summary>
    ''' Closes the form with a Cancel result without touching the whiteboard or the sheet.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
