' Drives the image grid, preview box, folder tree and their context menus on the autoshape form.
' For the current grid cell, the cAutoShapeInfo in its Tag is decoded by GetImageFromOasX into a
' preview, and ImageToCellImage scales an image to fit a cell. The Enabled state of each toolbar
' button and menu item depends on three things: whether tree node 0 or a folder node is selected,
' whether the cell holds XML, and m_bProduct. Folder nodes sit under node 1 and keep their full
' path in Tag. FileSystemWatcher1 handlers keep the tree in step with the disk. Shared fields link
' paired events: m_bMouseRight (MouseDown→MouseUp), m_CreatedFolder (CreateFolder→Created) and
' m_tvNodeFocus/m_colorBackup (LostFocus→GotFocus).
Imports evnobex
Imports System.IO
Partial Public Class ATSPfrmWeAutoShape
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns in Value a new Bitmap sized to the cell area (cell size times CELL_IMAGE_AREA_RATE),
    ''' with the image centred and scaled down to fit but never enlarged. Example with a 100x80 area
    ''' and a 200x100 image: the height rate is 0.8, giving width 160, which is over 100. The width
    ''' rate of 0.5 is then used, giving 100x50 at offset (0,15). The caller owns the returned
    ''' Bitmap.
    ''' </summary>
    Public Function ImageToCellImage(ByVal img As Image, ByVal nCellWidth As Integer, ByVal nCellHeight As Integer) As evnobexReturns
        Dim returns As New evnobexReturns
        returns.Value = Nothing
        ' The product is stored in an Integer, so any fractional part of the area size is rounded
        ' away.
        Dim nCellImageWidth As Integer = nCellWidth * CELL_IMAGE_AREA_RATE
        Dim nCellImageHeight As Integer = nCellHeight * CELL_IMAGE_AREA_RATE
        Dim rate As Decimal = 0.0
        Dim newWidth As Integer
        Dim newHeight As Integer
        ' Both sides fit, so the image keeps its own size (rate 1); small images are not
        ' stretched.
        If nCellImageWidth >= img.Width AndAlso nCellImageHeight >= img.Height Then
            ' セルに対して画像が小さい
            rate = 1.0
            newWidth = img.Width ' 画像の幅を新しい幅にする
            newHeight = img.Height ' 画像の高さを新しい高さにする
        Else
            ' 画像縮小率を求める
            rate = nCellImageHeight / img.Height
            ' Fitting by height first; the width check below corrects the case where the result is
            ' still too wide.
            newWidth = img.Width * rate
            newHeight = nCellImageHeight

            '新しい大きさが変形サイズより大きい場合
            If newWidth > nCellImageWidth Then
                ' 画像縮小率を求める
                rate = nCellImageWidth / img.Width
                newWidth = nCellImageWidth
                newHeight = img.Height * rate
            End If
        End If
        ' The bitmap always has the full area size, so every cell image is the same size whatever
        ' the source proportions; uncovered margins stay transparent.
        Dim outsideBitmap As New Bitmap(nCellImageWidth, nCellImageHeight)
        Dim g As Graphics = Graphics.FromImage(outsideBitmap)
        ' 補「間補法」「補間方式」
        ' None：補填なし
        ' HighSpeed：ニアレストネイバー法
        ' HighQuality：バイリニア法
        g.InterpolationMode =
            Drawing2D.InterpolationMode.HighQualityBilinear
        ' VB "/" yields a Double, and storing it in an Integer rounds half to even, so a 45-pixel
        ' margin gives an offset of 22.
        Dim xPos As Integer = (nCellImageWidth - newWidth) / 2
        Dim yPos As Integer = (nCellImageHeight - newHeight) / 2
        ' The drawn size is recomputed from rate rather than taken from newWidth/newHeight, so it
        ' can differ from them by rounding.
        g.DrawImage(
            img,
            xPos,
            yPos,
            img.Width * rate,
            img.Height * rate)
        ' Only the Graphics is released here; the bitmap stays alive for the caller.
        g.Dispose()
        returns.Value = outsideBitmap
        Return returns
    End Function

    ''' <summary>
    ''' Looks up the node named by REGISTRY_ACTIVATE_VALUE under the root element and decodes its
    ''' Base64 "image" attribute into an Image. Code 100 with Value Nothing covers all three
    ''' failures: a missing node, a missing attribute, or text that is not valid Base64 or image
    ''' data.
    ''' </summary>
    Public Function GetImageFromOasX(ByVal xmlDocAutoShape As Xml.XmlDocument) As evnobexReturns
        Dim returns As New evnobexReturns
        returns.Value = Nothing
        Dim xmlReStatus As Xml.XmlElement
        xmlReStatus = xmlDocAutoShape.DocumentElement.SelectSingleNode(REGISTRY_ACTIVATE_VALUE)
        If xmlReStatus Is Nothing Then
            returns.Code = 100
            Return returns
        End If
        ' Checked separately because GetAttribute would return an empty string, and that would
        ' only fail later inside the decode.
        If xmlReStatus.HasAttribute("image") = False Then
            returns.Code = 100
            Return returns
        End If
        Dim sImage As String = xmlReStatus.GetAttribute("image")
        Dim img As System.Drawing.Image
        Try
            Dim imgBinary() As Byte
            imgBinary = System.Convert.FromBase64String(sImage)

            ' GDI+ reads image data from the stream lazily, so the stream must stay open as long
            ' as the returned Image is used; that is why it is not closed here.
            Dim ms As System.IO.MemoryStream
            ms = New System.IO.MemoryStream(imgBinary)
            ' Passing True asks GDI+ to validate the image data, so corrupt bytes raise here and
            ' are turned into code 100.
            img = System.Drawing.Image.FromStream(ms, True)
        Catch ex As Exception
            returns.Code = 100
            Return returns
        End Try
        returns.Value = img
        Return returns
    End Function

    ''' <summary>
    ''' Sets the toolbar for the newly current cell. Under node 0, tag editing and image replacement
    ''' stay off and Save follows m_bProduct. Under a folder, Save is off and the file
    ''' copy/cut/paste buttons follow whether the cell holds XML. The node 0 branch leaves the file
    ''' buttons in their previous state.
    ''' </summary>
    Private Sub dgvImage_CurrentCellChanged(
        ByVal sender As System.Object,
        ByVal e As System.EventArgs) _
        Handles dgvImage.CurrentCellChanged

        ' CurrentCellChanged also fires while the grid is cleared or rebuilt, when there may be no
        ' row or no Tag yet, so nothing is touched then.
        If dgvImage.CurrentRow IsNot Nothing AndAlso dgvImage.CurrentCell IsNot Nothing AndAlso dgvImage.CurrentCell.Tag IsNot Nothing Then
            Dim cInfo As cAutoShapeInfo
            cInfo = dgvImage.CurrentCell.Tag
            If tvFolder.SelectedNode Is tvFolder.Nodes.Item(0) Then
                If cInfo.xmlDocAutoShape Is Nothing Then
                    tsbtnTagEdit.Enabled = False
                    tsbtnSave.Enabled = False
                    tsbtnReplaceImage.Enabled = False
                    tsbtnDeleteAutoShape.Enabled = False
                    tsbtnSaveAsImage.Enabled = False
                    tsbtnSetClipboard.Enabled = False
                Else
                    tsbtnTagEdit.Enabled = False
                    If m_bProduct Then
                        tsbtnSave.Enabled = True
                    Else
                        tsbtnSave.Enabled = False
                    End If
                    tsbtnReplaceImage.Enabled = False
                    tsbtnDeleteAutoShape.Enabled = True
                    tsbtnSaveAsImage.Enabled = True
                    tsbtnSetClipboard.Enabled = True
                End If
            Else
                If cInfo.xmlDocAutoShape Is Nothing Then
                    tsbtnTagEdit.Enabled = False
                    tsbtnSave.Enabled = False
                    tsbtnReplaceImage.Enabled = False
                    tsbtnDeleteAutoShape.Enabled = False
                    tsbtnSaveAsImage.Enabled = False
                    tsbtnSetClipboard.Enabled = False
                    tsbtnFileCopy.Enabled = False
                    tsbtnFileCut.Enabled = False
                    tsbtnFilePaste.Enabled = False
                Else
                    tsbtnTagEdit.Enabled = True
                    tsbtnSave.Enabled = False
                    tsbtnReplaceImage.Enabled = True
                    tsbtnDeleteAutoShape.Enabled = True
                    tsbtnSaveAsImage.Enabled = True
                    tsbtnSetClipboard.Enabled = True
                    tsbtnFileCopy.Enabled = True
                    tsbtnFileCut.Enabled = True
                    tsbtnFilePaste.Enabled = True
                End If
            End If

            ' Keeps the preview in step with the selection whenever the toolbar is updated.
            SetImage()
        End If

    End Sub

    ''' <summary>
    ''' A value change in the current cell can mean a new autoshape, so the preview is reloaded.
    ''' </summary>
    Private Sub dgvImage_CellValueChanged(
        ByVal sender As System.Object,
        ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
        Handles dgvImage.CellValueChanged

        SetImage()
    End Sub
    ''' <summary>
    ''' Shows the current cell's autoshape image in pbxImage1. The box is cleared when there is no
    ''' XML or when decoding fails, so a stale image never stays beside the wrong cell.
    ''' </summary>
    Private Sub SetImage()
        Dim returns As evnobexReturns
        Dim img As Image
        'インフォメーションの情報を読み取る
        If dgvImage.CurrentCell IsNot Nothing AndAlso dgvImage.CurrentCell.Tag IsNot Nothing Then
            Dim cInfo As cAutoShapeInfo = dgvImage.CurrentCell.Tag
            '判定
            If cInfo.xmlDocAutoShape Is Nothing Then
                pbxImage1.Image = Nothing
                Exit Sub
            End If

            'autoshapeを成型
            returns = GetImageFromOasX(cInfo.xmlDocAutoShape)
            If returns.Code <> 0 Then
                pbxImage1.Image = Nothing
                Exit Sub
            End If
            ' AutoSize makes the box take the image's own size, so a large image can be scrolled
            ' inside pnlImage instead of being cropped.
            pbxImage1.SizeMode = PictureBoxSizeMode.AutoSize
            img = returns.Value

            Try
                pbxImage1.Image = img
            Catch ex As Exception
                pbxImage1.Image = Nothing
            End Try

            pbxImage1.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' A right click first makes the clicked cell current, which runs CurrentCellChanged and
    ''' updates the toolbar and preview before the menu opens. The menu opens only under node 0 or
    ''' on a cell that holds XML.
    ''' </summary>
    Private Sub dgvImage_CellMouseClick(
        ByVal sender As Object,
        ByVal e As DataGridViewCellMouseEventArgs
        ) Handles dgvImage.CellMouseClick

        tsslMessage.Text = ""

        ' And binds tighter than AndAlso, so this reads Right AndAlso (column ≥ 0 And row ≥ 0);
        ' header clicks, which have index -1, are excluded.
        If e.Button = MouseButtons.Right AndAlso
                e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            Dim cell As DataGridViewCell
            cell = dgvImage(e.ColumnIndex, e.RowIndex)
            dgvImage.CurrentCell = dgvImage(e.ColumnIndex, e.RowIndex)
            Dim cInfo As cAutoShapeInfo = dgvImage.CurrentCell.Tag
            If tvFolder.SelectedNode Is tvFolder.Nodes(0) OrElse (cInfo IsNot Nothing AndAlso cInfo.xmlDocAutoShape IsNot Nothing) Then
                Dim curPos As System.Drawing.Point
                ' Cursor.Position is in screen coordinates, which is what
                ' ContextMenuStrip.Show(Point) expects.
                curPos = System.Windows.Forms.Cursor.Position
                cmsImageOper.Show(curPos)
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty grid has no cells, so CellMouseClick never fires; this shows the menu in that case
    ''' so paste is still reachable.
    ''' </summary>
    Private Sub dgvImage_MouseDown(sender As Object, e As MouseEventArgs) Handles dgvImage.MouseDown
        If dgvImage.Rows.Count <= 0 AndAlso
                e.Button = MouseButtons.Right Then
            Dim curPos As System.Drawing.Point
            curPos = System.Windows.Forms.Cursor.Position
            cmsImageOper.Show(curPos)
        End If
    End Sub

    ''' <summary>
    ''' The press only records a right button here; the menu opens on release in pbxImage1_MouseUp.
    ''' The same pair serves the picture box and its panel.
    ''' </summary>
    Private Sub pbxImage1_MouseDown(
        ByVal sender As System.Object,
        ByVal e As System.Windows.Forms.MouseEventArgs
        ) Handles pbxImage1.MouseDown, pnlImage.MouseDown

        If dgvImage.CurrentCell IsNot Nothing AndAlso
                e.Button = MouseButtons.Right Then
            m_bMouseRight = True
        End If
    End Sub
    Private Sub pbxImage1_MouseUp(
        ByVal sender As Object,
        ByVal e As System.Windows.Forms.MouseEventArgs
        ) Handles pbxImage1.MouseUp, pnlImage.MouseUp

        If dgvImage.CurrentCell IsNot Nothing AndAlso
                m_bMouseRight Then
            ' Cleared before anything else so that one press opens at most one menu.
            m_bMouseRight = False
            Dim cInfo As cAutoShapeInfo = dgvImage.CurrentCell.Tag
            If tvFolder.SelectedNode Is tvFolder.Nodes(0) OrElse (cInfo IsNot Nothing AndAlso cInfo.xmlDocAutoShape IsNot Nothing) Then
                Dim curPos As System.Drawing.Point
                curPos = System.Windows.Forms.Cursor.Position
                cmsImageOper.Show(curPos)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets each image-menu item's Enabled state just before the menu appears. With no rows, only
    ''' the paste items can be enabled. Under node 0, file operations are off and the copy, save and
    ''' remove items follow whether the cell holds XML. Under a folder, most items follow the cell's
    ''' XML. File paste additionally needs the clipboard to hold CLIPBOARD_ITEM_NAME data.
    ''' </summary>
    Private Sub cmsImageOper_Opening(
        ByVal sender As Object,
        ByVal e As System.ComponentModel.CancelEventArgs
        ) Handles cmsImageOper.Opening

        If dgvImage.Rows.Count = 0 Then
            If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
                tsmiPasteFromClipboard.Enabled = True
                tsmiFilePaste.Enabled = False
            Else
                If m_bProduct Then
                    tsmiPasteFromClipboard.Enabled = True
                Else
                    tsmiPasteFromClipboard.Enabled = False
                End If
                If Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) = False Then
                    tsmiFilePaste.Enabled = False
                Else
                    tsmiFilePaste.Enabled = True
                End If
            End If
            tsmiTagEdit.Enabled = False
            tsmiCopyImage.Enabled = False
            tsmiPasteFromFile.Enabled = False
            tsmiFileCopy.Enabled = False
            tsmiFileCut.Enabled = False
            tsmiRemove.Enabled = False
            tsmiSaveAutoShape.Enabled = False
            tsmiSaveImage.Enabled = False
            tsmiReplaceImage.Enabled = False
        Else
            ' Rows exist in this branch, so the grid has a current cell whose Tag is read.
            Dim cInfo As cAutoShapeInfo = dgvImage.CurrentCell.Tag
            If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
                tsmiPasteFromClipboard.Enabled = True
                tsmiPasteFromFile.Enabled = False
                tsmiTagEdit.Enabled = False
                tsmiFileCopy.Enabled = False
                tsmiFileCut.Enabled = False
                tsmiFilePaste.Enabled = False
                If cInfo.xmlDocAutoShape Is Nothing Then
                    tsmiCopyImage.Enabled = False
                    tsmiSaveAutoShape.Enabled = False
                    tsmiSaveImage.Enabled = False
                    tsmiRemove.Enabled = False
                Else
                    tsmiCopyImage.Enabled = True
                    If m_bProduct Then
                        tsmiSaveAutoShape.Enabled = True
                    Else
                        tsmiSaveAutoShape.Enabled = False
                    End If
                    tsmiSaveImage.Enabled = True
                    tsmiRemove.Enabled = True
                End If
                tsmiReplaceImage.Enabled = False
            Else
                If m_bProduct Then
                    tsmiPasteFromClipboard.Enabled = True
                Else
                    tsmiPasteFromClipboard.Enabled = False
                End If
                If cInfo Is Nothing OrElse cInfo.xmlDocAutoShape Is Nothing Then
                    tsmiCopyImage.Enabled = False
                    tsmiPasteFromFile.Enabled = False
                    tsmiSaveAutoShape.Enabled = False
                    tsmiSaveImage.Enabled = False
                    tsmiRemove.Enabled = False
                    tsmiTagEdit.Enabled = False
                    tsmiReplaceImage.Enabled = False
                    tsmiFileCopy.Enabled = False
                    tsmiFileCut.Enabled = False
                    tsmiFilePaste.Enabled = False
                Else
                    tsmiCopyImage.Enabled = True
                    tsmiPasteFromFile.Enabled = True
                    ' Saving as an autoshape file is offered only under node 0 with m_bProduct
                    ' set; inside folders it is always off.
                    tsmiSaveAutoShape.Enabled = False
                    tsmiSaveImage.Enabled = True
                    tsmiRemove.Enabled = True
                    tsmiTagEdit.Enabled = True
                    tsmiReplaceImage.Enabled = True
                    tsmiFileCopy.Enabled = True
                    tsmiFileCut.Enabled = True
                    If Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) = False Then
                        tsmiFilePaste.Enabled = False
                    Else
                        tsmiFilePaste.Enabled = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enables the second paste item only when the clipboard holds data in the CLIPBOARD_ITEM_NAME
    ''' format.
    ''' </summary>
    Private Sub cmsFileOper_Opening(
        ByVal sender As Object,
        ByVal e As System.ComponentModel.CancelEventArgs
        )

        If Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) = False Then
            tsmiFilePaste2.Enabled = False
        Else
            tsmiFilePaste2.Enabled = True
        End If

    End Sub

    Private Sub tsmiPasteFromClipboard_Click(
        ByVal sender As System.Object,
        ByVal e As System.EventArgs
        ) Handles tsmiPasteFromClipboard.Click

        Call FromClipboard()
    End Sub
    Private Sub tsmCopyImage_Click(
        ByVal sender As System.Object,
        ByVal e As System.EventArgs
        ) Handles tsmiCopyImage.Click
        Call PastePartsToSheet()
    End Sub

    ''' <summary>
    ''' Copies the current cell's autoshape into the first blank cell under node 0, shows it, and
    ''' saves via SaveWhiteBoard.
    ''' </summary>
    Private Sub tsmPasteToWhiteBoard_Click(
        ByVal sender As System.Object,
        ByVal e As System.EventArgs
        ) Handles tsmiPasteFromFile.Click
        Dim cInfo As cAutoShapeInfo = dgvImage.CurrentCell.Tag
        Dim xmlDocCopied As Xml.XmlDocument
        ' The document is cloned before node 0 is selected, so the new cell gets its own copy
        ' rather than sharing the source cell's document.
        xmlDocCopied = cInfo.xmlDocAutoShape.Clone()
        tvFolder.SelectedNode = tvFolder.Nodes(0)
        Dim returns As evnobexReturns
        returns = SearchBlankCell()
        If returns.Code <> 0 Then
            MsgBox(returns.ErrorMessages(0), Microsoft.VisualBasic.MsgBoxStyle.Exclamation, "検索結果追加")
            Exit Sub
        End If
        ' SearchBlankCell returns the row in Values(0) and the column in Values(1); the grid
        ' indexer below takes column first.
        Dim nRowIndex As Integer = CType(returns.Values, List(Of Object))(0)
        Dim nColIndex As Integer = CType(returns.Values, List(Of Object))(1)
        returns = SetAutoShape("", xmlDocCopied, nRowIndex, nColIndex)
        If returns.Code <> 0 Then
            MsgBox(returns.ErrorMessages(0), Microsoft.VisualBasic.MsgBoxStyle.Exclamation, "検索結果追加")
            Exit Sub
        End If
        dgvImage.CurrentCell = dgvImage(nColIndex, nRowIndex)
        ' Setting CurrentCell can be refused by the grid, so the preview is refreshed only if the
        ' cell really became current.
        If dgvImage.CurrentCell Is dgvImage(nColIndex, nRowIndex) Then
            SetImage()
        End If
        Call SaveWhiteBoard()
    End Sub

    Private Sub tsmiFileCopy_Click(
        ByVal sender As System.Object,
        ByVal e As System.EventArgs
        ) Handles tsmiFileCopy.Click

        Call ClipFile(CLIP_FILE_OPER_COPY)
    End Sub

    Private Sub tsmiFileCut_Click(
        ByVal sender As System.Object,
        ByVal e As System.EventArgs
        ) Handles tsmiFileCut.Click

        Call ClipFile(CLIP_FILE_OPER_CUT)
    End Sub

    Private Sub tsmieFilePast_Click(
        ByVal sender As System.Object,
        ByVal e As System.EventArgs
        ) Handles tsmiFilePaste.Click

        Call PasteClipFile()
    End Sub

    Private Sub tsmiSaveAutoShape_Click(
        sender As Object,
        e As EventArgs
        ) Handles tsmiSaveAutoShape.Click

        Call SaveAsAutoShapeFile()
    End Sub

    Private Sub tsmiSaveImage_Click(
        sender As Object,
        e As EventArgs
        ) Handles tsmiSaveImage.Click

        Call SaveAsImage()
    End Sub
    Private Sub tsmiTagEdit_Click(
        ByVal sender As System.Object,
        ByVal e As System.EventArgs
        ) Handles tsmiTagEdit.Click

        Call TagEdit()
    End Sub

    Private Sub tsmiRemove_Click(
        ByVal sender As Object,
        ByVal e As System.EventArgs
        ) Handles tsmiRemove.Click

        Call RemoveAutoShape()
    End Sub

    Private Sub tsmiReplaceImage_Click(
        ByVal sender As Object,
        ByVal e As System.EventArgs
        ) Handles tsmiReplaceImage.Click

        Call ReplaceImage()
    End Sub

    Private Sub cmsFolderOper_Opening(
        ByVal sender As System.Object,
        ByVal e As System.ComponentModel.CancelEventArgs
        ) Handles cmsFolderOper.Opening

        If tvFolder.SelectedNode Is tvFolder.Nodes(0) Then
            tsmiPasteFromClipboard2.Enabled = True
            tsmiFolderNew.Enabled = False
            tsmiFolderRename.Enabled = False
            tsmiFolderDelete.Enabled = False
            tsmiMyFolderSetting.Enabled = False
            tsmiFolderLaunch.Enabled = False
            tsmiFilePaste2.Enabled = False
        Else
            If m_bProduct Then
                tsmiPasteFromClipboard2.Enabled = True
            Else
                tsmiPasteFromClipboard2.Enabled = False
            End If
            tsmiFolderNew.Enabled = True
            tsmiFolderRename.Enabled = True
            tsmiFolderDelete.Enabled = True
            tsmiFolderLaunch.Enabled = True
            tsmiMyFolderSetting.Enabled = True

            If Clipboard.ContainsData(CLIPBOARD_ITEM_NAME) = False Then
                tsmiFilePaste2.Enabled = False
            Else
                tsmiFilePaste2.Enabled = True
            End If
        End If

    End Sub

    Private Sub tsmiFolderNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiFolderNew.Click

        Call CreateFolder()

    End Sub

    ''' <summary>
    ''' Creates the first free "新しいフォルダー" folder inside the selected folder. The first try has no
    ''' suffix; later tries add " (j)". If the base name and " (2)" exist, " (3)" is created. Node
    ''' 0, unselected nodes and nodes without a path Tag are ignored.
    ''' </summary>
    Private Sub CreateFolder()
        '新しいフォルダを作る
        If tvFolder.SelectedNode Is Nothing OrElse
            tvFolder.SelectedNode Is tvFolder.Nodes(0) OrElse
            tvFolder.SelectedNode.Tag Is Nothing Then
            Return
        End If

        Dim newFolder As String
        newFolder = CType(tvFolder.SelectedNode.Tag, String)


        Dim sTempFolder As String
        sTempFolder = ""
        Dim bResult As Boolean = False
        Dim j As Integer
        ' 10000 is a fixed upper bound on attempts, so the search always ends; reaching it gives
        ' the message below.
        For j = 1 To 10000
            sTempFolder = newFolder & "\新しいフォルダー"
            '2つ目以降は「Folder」の後ろに数字を追加する
            If j > 1 Then
                sTempFolder &= " (" & j & ")"
            End If
            If System.IO.Directory.Exists(sTempFolder) = False Then
                bResult = True
                Exit For
            End If
        Next

        If bResult = False Then
            MsgBox("仕様限界です。" & vbNewLine &
                            "「新しいフォルダー」のサフィックス値は10000以内です。",
                            Microsoft.VisualBasic.MsgBoxStyle.Exclamation,
                            "仕様限界")
            Exit Sub
        End If
        'フォルダをつくる
        Try
            ' m_CreatedFolder is read by FileSystemWatcher1_Created, which selects the new node
            ' and opens its label for editing.
            m_CreatedFolder = System.IO.Directory.CreateDirectory(sTempFolder)
        Catch ex As Exception
            MsgBox(ex.Message,
                    Microsoft.VisualBasic.MsgBoxStyle.Exclamation,
                    "エラー")
            Exit Sub
        End Try

        '成功したらイベントでフォルダを更新してくれる
    End Sub

    ''' <summary>
    ''' Node 0 and the root node 1 cannot be renamed from the tree.
    ''' </summary>
    Private Sub tvFolder_BeforeLabelEdit(
        ByVal sender As System.Object,
        ByVal e As System.Windows.Forms.NodeLabelEditEventArgs
        ) Handles tvFolder.BeforeLabelEdit

        If e.Node Is tvFolder.Nodes(1) OrElse e.Node Is tvFolder.Nodes(0) Then
            e.CancelEdit = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Renames the folder on disk to the edited label. A Nothing label means the edit was cancelled
    ''' or left unchanged. An invalid name or an existing target cancels the edit and reopens it, so
    ''' the user can correct the name. Node Tag and Text are then updated by
    ''' FileSystemWatcher1_Renamed.
    ''' </summary>
    Private Sub tvFolder_AfterLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvFolder.AfterLabelEdit
        If e.Label Is Nothing Then
            Exit Sub
        ElseIf e.Node Is tvFolder.Nodes(1) OrElse e.Node Is tvFolder.Nodes(0) Then
            e.CancelEdit = True
            Exit Sub
        End If
        Dim folderAfter As String
        Dim folderBefore As String
        '編集後のパス
        folderAfter = e.Node.Parent.Tag & "\" & e.Label
        Dim invalidPath As Char() = Path.GetInvalidFileNameChars
        Dim idx As Integer
        idx = e.Label.IndexOfAny(invalidPath)
        If idx >= 0 Then
            MsgBox("フォルダ名に使えない文字が使われています。", vbCritical, "フォルダ名異常")
            e.CancelEdit = True
            e.Node.BeginEdit()
            Exit Sub
        End If

        '同じ名前のフォルダが存在した場合は失敗
        If System.IO.Directory.Exists(folderAfter) Then
            MsgBox("同じフォルダ名が存在しています。", vbCritical, "フォルダ名重複")
            e.CancelEdit = True
            e.Node.BeginEdit()
            Exit Sub
        End If
        '編集前のパス
        folderBefore = e.Node.Tag

        ' If the move fails, cancelling the edit puts the old label back, so the tree keeps
        ' matching the disk.
        Try
            System.IO.Directory.Move(folderBefore, folderAfter)
        Catch ex As Exception
            e.CancelEdit = True
            MsgBox(ex.Message, vbCritical, "エラー")
        End Try

    End Sub
    Private Sub tsmiFolderRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiFolderRename.Click
        Call RenameFolder()
    End Sub
    ''' <summary>
    ''' Opens the label editor; the checks in BeforeLabelEdit and AfterLabelEdit apply from there.
    ''' </summary>
    Private Sub RenameFolder()
        If tvFolder.SelectedNode IsNot Nothing Then
            tvFolder.SelectedNode.BeginEdit()
        End If
    End Sub

    Private Sub tsmiFolderDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiFolderDelete.Click
        Call DeleteFolder()
    End Sub
    ''' <summary>
    ''' Deletes the selected folder and all its contents after a Yes/No confirmation. Node 0, the
    ''' root node 1 and nodes without a path are ignored. The tree node is then removed by
    ''' FileSystemWatcher1_Deleted.
    ''' </summary>
    Private Sub DeleteFolder()
        If tvFolder.SelectedNode Is Nothing OrElse
            tvFolder.SelectedNode Is tvFolder.Nodes(1) OrElse
            tvFolder.SelectedNode Is tvFolder.Nodes(0) OrElse
            tvFolder.SelectedNode.Tag Is Nothing Then
            Exit Sub
        End If


        '選択されたフォルダ削除
        Dim sTarget As String
        sTarget = CType(tvFolder.SelectedNode.Tag, String)

        If MsgBox(Path.GetFileName(sTarget) & _
                    "を削除します。" & vbNewLine & _
                    "フォルダに含まれる全てのファイルも削除されますが、よろしいですか？", _
                    Microsoft.VisualBasic.MsgBoxStyle.YesNo Or _
                    Microsoft.VisualBasic.MsgBoxStyle.Question, _
                    "フォルダの削除") <> Microsoft.VisualBasic.MsgBoxResult.Yes Then
            Exit Sub
        End If

        Dim di As New System.IO.DirectoryInfo(sTarget)

        '読み取り専用属性の削除
        Try
            ' DirectoryInfo.Delete(True) fails on read-only entries, so the attributes are cleared
            ' over the whole subtree first.
            RemoveReadonlyAttribute(di)

            'フォルダとその下にあるすべてのサブフォルダとファイルを削除
            di.Delete(True)

        Catch ex As Exception
            MsgBox(ex.Message, Microsoft.VisualBasic.MsgBoxStyle.Critical, "エラー")
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Walks the folder depth-first, checking the folder, then its files, then each subfolder. Any
    ''' item marked read-only gets its attributes set to Normal, which clears its other attributes
    ''' as well as ReadOnly.
    ''' </summary>
    Public Shared Sub RemoveReadonlyAttribute(ByVal dirInfo As System.IO.DirectoryInfo)

        'ディレクトリの属性を見る
        If (dirInfo.Attributes And _
            System.IO.FileAttributes.ReadOnly) = _
            System.IO.FileAttributes.ReadOnly Then
            dirInfo.Attributes = System.IO.FileAttributes.Normal
        End If

        '※Readonly属性がついているか調べ、
        '属性を削除する
        Dim fi As System.IO.FileInfo
        For Each fi In dirInfo.GetFiles()
            If (fi.Attributes And _
                System.IO.FileAttributes.ReadOnly) = _
                System.IO.FileAttributes.ReadOnly Then
                fi.Attributes = System.IO.FileAttributes.Normal
            End If
        Next fi

        '再帰的に、サブディレクトリも処理する
        Dim di As System.IO.DirectoryInfo
        For Each di In dirInfo.GetDirectories()
            RemoveReadonlyAttribute(di)
        Next di
    End Sub

    Private Sub tsmiMyFolderSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiMyFolderSetting.Click
        Call SetMyFolder()
    End Sub

    Private Sub tsmiFolderLaunch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiFolderLaunch.Click
        Call LaunchFolder()
    End Sub

    Private Sub tsmiPasteFromClipboard2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiPasteFromClipboard2.Click
        Call FromClipboard()
    End Sub

    Private Sub tsmiFilePaste2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiFilePaste2.Click
        Call PasteClipFile()
    End Sub

    ''' <summary>
    ''' While the tree is unfocused, the selected node is shaded silver so the selection stays
    ''' visible. Its own color is kept in m_colorBackup for GotFocus.
    ''' </summary>
    Private Sub tvFolder_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvFolder.LostFocus

        If tvFolder.SelectedNode IsNot Nothing Then
            m_colorBackup = tvFolder.SelectedNode.BackColor
            tvFolder.SelectedNode.BackColor = System.Drawing.Color.Silver
            m_tvNodeFocus = tvFolder.SelectedNode
        End If
    End Sub


    ''' <summary>
    ''' Restores the color saved in LostFocus and forgets the node, so a second GotFocus does
    ''' nothing.
    ''' </summary>
    Private Sub tvFolder_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvFolder.GotFocus
        If m_tvNodeFocus IsNot Nothing Then
            m_tvNodeFocus.BackColor = m_colorBackup
            m_tvNodeFocus = Nothing
        End If
    End Sub

    '--------------------------------------------------------------
    'フォルダウォッチャーの処理
    '--------------------------------------------------------------
    'なにかのフォルダが作成されたとき
    Private Sub FileSystemWatcher1_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Created
        '自分の管理しているフォルダ内ではない場合は何もしない
        If IsMyFolderElement(e.FullPath) = False Then
            ' Handles a new entry under the root by adding a node for it below its parent's node.
            ' The node is appended after the existing children. Entries whose parent has no node
            ' are ignored.
            Exit Sub
        End If

        '親フォルダが選択されている場合は、自分の下に作成されたフォルダを表示する
        '作成したフォルダをレポートする
        Dim CurrentFolder As String = ""
        If tvFolder.SelectedNode IsNot Nothing AndAlso tvFolder.SelectedNode IsNot tvFolder.Nodes(0) Then
            CurrentFolder = CType(tvFolder.SelectedNode.Tag, String)
        End If

        'まず、追加すべき場所を検索する
        Dim parentTvNode As TreeNode
        Dim createdParent As String
        Dim createdFolderName As String
        createdParent = System.IO.Path.GetDirectoryName(e.FullPath)
        createdFolderName = System.IO.Path.GetFileName(e.FullPath)
        parentTvNode = SearchTvNode(tvFolder.Nodes(1), createdParent)
        If parentTvNode Is Nothing Then
            Exit Sub
        End If
        Dim newTvFolderNode As New TreeNode(createdFolderName)
        newTvFolderNode.SelectedImageKey = "ordinary"
        newTvFolderNode.ImageKey = "ordinary"
        newTvFolderNode.Tag = e.FullPath
        parentTvNode.Nodes.Add(newTvFolderNode)

        'フォルダ表示を変更する
        Dim tvNodes As TreeNode
        ' Selection is adjusted only when a folder, not node 0, was selected. A folder made by
        ' CreateFolder is selected and put into label editing. For a folder made elsewhere, the
        ' previous folder is reselected, falling back to the root when its node is gone.
        If CurrentFolder.Length <> 0 Then
            '自分がフォルダの上で作ったフォルダを選択する
            If m_CreatedFolder Is Nothing Then
                'オンラインストラッジが作った場合
                tvNodes = SearchTvNode(tvFolder.Nodes(1), CurrentFolder)
                If tvNodes Is Nothing Then
                    tvFolder.SelectedNode = tvFolder.Nodes(1)
                Else
                    tvFolder.SelectedNode = tvNodes
                End If
            Else
                tvNodes = SearchTvNode(tvFolder.Nodes(1), m_CreatedFolder.FullName)
                ' Cleared at once so that only the event for that one creation starts a label
                ' edit.
                m_CreatedFolder = Nothing
                tvFolder.SelectedNode = tvNodes
                tvNodes.BeginEdit()
            End If

            tsslMessage.Text = "フォルダが作成されました。"
        End If

    End Sub

    ''' <summary>
    ''' Tells whether a path lies at or below m_sRootFolder by comparing path segments, splitting
    ''' both on "\" and "/". With root C:\Data, C:\Data\A matches, but C:\DataX\A does not, because
    ''' "Data" differs from "DataX". The comparison is case-sensitive. A root ending in a separator
    ''' has an empty last segment, so only paths with an empty segment at that place would match.
    ''' </summary>
    Private Function IsMyFolderElement(ByVal sCreatedFile As String) As Boolean
        '発生したイベントは自分が管理しているフォルダのうちか
        Dim MyFolder() As String = m_sRootFolder.Split("\/".ToCharArray())
        Dim CreatedFolder() As String = sCreatedFile.Split("\/".ToCharArray())

        Dim idx As Integer

        If MyFolder.Length > CreatedFolder.Length Then
            '子にも孫にもならない
            Return False
        End If
        For idx = 0 To MyFolder.Length - 1
            If MyFolder(idx) <> CreatedFolder(idx) Then
                '自分のフォルダの下ではない
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Finds where a name would be inserted in sorted order among a node's children. Both names are
    ''' cut to the shorter length and compared with the current culture. The result is the index of
    ''' the first child that sorts after the name, or -1 when none does. Children "apple" and "cat"
    ''' with "bird" give 1. A child that equals the name's prefix compares as 0, so it is not
    ''' chosen.
    ''' </summary>
    Private Function NewFolderInsertPos(ByVal tvNodeParent As TreeNode, ByVal sNewFolderName As String) As evnobexReturns
        Dim returns As New evnobexReturns
        returns.Value = -1
        Dim i As Integer
        Dim str1 As String
        Dim str2 As String
        For i = 0 To tvNodeParent.Nodes.Count - 1
            If tvNodeParent.Nodes(i).Text.Length >= sNewFolderName.Length Then
                str1 = tvNodeParent.Nodes(i).Text.Substring(0, sNewFolderName.Length)
                str2 = sNewFolderName
            Else
                str1 = tvNodeParent.Nodes(i).Text
                str2 = sNewFolderName.Substring(0, tvNodeParent.Nodes(i).Text.Length)
            End If
            If String.Compare(str1, str2) > 0 Then
                returns.Value = i
                Exit For
            End If
        Next i
        Return returns
    End Function
    'フォルダ名が変わった時

    Private Sub FileSystemWatcher1_Renamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs) Handles FileSystemWatcher1.Renamed
        '自分の管理しているフォルダ内ではない場合は何もしない
        If IsMyFolderElement(e.OldFullPath) = False Then
            ' Tracks a rename under the root. If the root itself was renamed, the "DataFolder"
            ' setting is updated. The renamed node gets its new path and name, and its subtree is
            ' rebuilt from disk.
            Exit Sub
        End If
        'マイフォルダのルートが変更されたときにはセッティングを変更する
        If e.OldFullPath = tvFolder.Nodes(1).Tag Then
            m_sRootFolder = e.FullPath
            p_SysSettings.SetValue("DataFolder", m_sRootFolder)
            p_SysSettings.Save()
        End If

        '現在のフォルダは消えるかもしれない
        Dim CurrentFolder As String = ""
        If tvFolder.SelectedNode IsNot Nothing AndAlso tvFolder.SelectedNode IsNot tvFolder.Nodes(0) Then
            CurrentFolder = CType(tvFolder.SelectedNode.Tag, String)
        End If

        Dim folderTvNode As TreeNode
        folderTvNode = SearchTvNode(tvFolder.Nodes(1), e.OldFullPath)
        '自分にする
        folderTvNode.Tag = e.FullPath
        '名前を変える
        folderTvNode.Text = System.IO.Path.GetFileName(e.FullPath)
        '子を消して作り直す(Expandされていない場合に、再帰的な表示をしなくては
        'ならないため)
        Dim i As Integer
        ' Removal runs backwards because each Remove shifts the later indexes down.
        For i = folderTvNode.Nodes.Count - 1 To 0 Step -1
            folderTvNode.Nodes.Item(i).Remove()
        Next
        'ここの処理
        Dim addfolder As String
        For Each addfolder In My.Computer.FileSystem.GetDirectories(e.FullPath)
            AddNode(folderTvNode.Nodes, addfolder)
        Next


        '最後に現在のフォルダが変わってしまった時
        If CurrentFolder.Length <> 0 Then
            tsslMessage.Text = "フォルダが変更されました。"
        End If
    End Sub

    Private Sub FileSystemWatcher1_Deleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Deleted
        '自分の管理しているフォルダ内ではない場合は何もしない
        If IsMyFolderElement(e.FullPath) = False Then
            ' Tracks a delete under the root. If the root folder itself is gone, the data folder
            ' falls back to My Documents: the setting is saved, the watcher is repointed and the
            ' tree is rebuilt. Otherwise the deleted folder's node is removed.
            Exit Sub
        End If
        '削除されたフォルダが自分のマイフォルダだったら、再度初期化する
        If e.FullPath = tvFolder.Nodes(1).Tag Then
            m_sRootFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            p_SysSettings.SetValue("DataFolder", m_sRootFolder)
            p_SysSettings.Save()
            FileSystemWatcher1.Path = m_sRootFolder
            Call RebuildFolderTree()
            ' Node 0 stays selected if it was; any other selection moves to the new root.
            If tvFolder.SelectedNode IsNot tvFolder.Nodes(0) Then
                tvFolder.SelectedNode = tvFolder.Nodes(1)
            End If
            Exit Sub
        End If

        Dim CurrentFolder As String = ""
        If tvFolder.SelectedNode IsNot Nothing AndAlso tvFolder.SelectedNode IsNot tvFolder.Nodes(0) Then
            CurrentFolder = CType(tvFolder.SelectedNode.Tag, String)
        End If

        Dim folderTvNode As TreeNode
        folderTvNode = SearchTvNode(tvFolder.Nodes(1), e.FullPath)
        If folderTvNode Is Nothing Then
            Exit Sub
        End If
        Dim parentTvNode As TreeNode = folderTvNode.Parent
        folderTvNode.Remove()
        folderTvNode.Remove()
        ' Mono's tree selects nothing when the selected node goes; Windows selects another one.
        If tvFolder.SelectedNode Is Nothing Then tvFolder.SelectedNode = parentTvNode
        If CurrentFolder.Length <> 0 Then
            tsslMessage.Text = "フォルダが削除されました。"
        End If
    End Sub

    ''' <summary>
    ''' Replaces node 1 with a fresh tree read from m_sRootFolder; the code then treats Nodes(1) as
    ''' the new root. When the root was selected, the images in the grid are disposed and the rows
    ''' cleared first, because they show the old root's contents.
    ''' </summary>
    Private Sub RebuildFolderTree()
        If tvFolder.SelectedNode Is tvFolder.Nodes(1) Then
            Dim row As DataGridViewRow
            Dim cell As DataGridViewCell
            For Each row In dgvImage.Rows
                For Each cell In row.Cells
                    ' Cell values are Images here; they are disposed explicitly because Rows.Clear
                    ' does not release the GDI+ handles.
                    If cell.Value IsNot Nothing Then CType(cell.Value, Image).Dispose()
                Next
            Next
            dgvImage.Rows.Clear()
            dgvImage.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
        tvFolder.Nodes(1).Remove()
        Call AddNode(tvFolder.Nodes, m_sRootFolder)
        tvFolder.Nodes(1).Expand()
        Call SetMyFolderFromSettings()
    End Sub

End Class
