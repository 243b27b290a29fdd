' Dialog that gathers, adds and removes Tag keywords across the .oasx files in a chosen folder,
' with the option of including subfolders. Each operation builds its file list from either the
' recursive EnumerateOasxFiles or a top-level Directory.EnumerateFiles. It then loads each file
' into a fendaNix object and walks the Tag children of each AutoShape under the root element.
' Search fills the tag combo box with distinct values. The add and remove paths edit the XML,
' normalise each touched shape through TuneTags and save the file back in place.
Imports System.IO
Imports System.Xml
Imports evnobex

Public Class ATSPfrmTagEditFolder
    ''' <summary>
    ''' Starting folder supplied by the caller before the form is shown; the text box is seeded from
    ''' it on load.
    ''' </summary>
    Private m_sDataFolder As String

    Public Property sDataFolder() As String
        Get
            Return m_sDataFolder
        End Get
        Set(sNewValue As String)
            m_sDataFolder = sNewValue
        End Set
    End Property

    Private Sub frmTagEditFolder_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tsslMessage.Text = ""

        ' Without a preset folder the text box keeps its designer value.
        If m_sDataFolder IsNot Nothing Then
            txbFolderName.Text = m_sDataFolder
        End If
    End Sub

    Private Sub btnSelectFolder_Click(sender As Object, e As EventArgs) Handles btnSelectFolder.Click
        Dim objFBD As New FolderBrowserDialog

        objFBD.Description = "フォルダを指定してください。"
        objFBD.RootFolder = System.Environment.SpecialFolder.MyComputer
        ' The browser always starts from the preset folder, not from whatever the user has typed
        ' into the text box since.
        objFBD.SelectedPath = m_sDataFolder
        objFBD.ShowNewFolderButton = False

        If objFBD.ShowDialog(Me) = DialogResult.OK Then
            txbFolderName.Text = objFBD.SelectedPath
        End If
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim rbt As evnobexReturns

        tsslMessage.Text = ""

        If txbFolderName.Text.Length = 0 Then
            MsgBox("検索フォルダを入力して下さい", MsgBoxStyle.Exclamation, "oasx検索")

            Return
        End If

        ' Search reports failure only through its return value; files that fail to load are
        ' skipped inside it rather than reported.
        rbt = Search(txbFolderName.Text)

        If rbt.Code <> 0 Then
            MsgBox(rbt.ErrorMessages(0), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "oasxロード")

            Return
        End If

        ' Clearing the typed text leaves the freshly collected keywords as list items for the user
        ' to pick from.
        cbxTag.Text = ""
        tsslMessage.Text = "指定フォルダにある全てのファイルからキーワードを抽出しました。"
    End Sub

    Private Function Search(sParentFolder As String) As evnobexReturns
        Dim rbt As New evnobexReturns
        Dim objEnumerator As IEnumerable(Of String)

        ' The deep option builds the whole list up front and skips unreadable subfolders, while
        ' the shallow path enumerates lazily as the loop runs.
        If ckbxDeepSearch.Checked = True Then
            objEnumerator = EnumerateOasxFiles(sParentFolder)
        Else
            objEnumerator = Directory.EnumerateFiles(sParentFolder, "*.oasx", SearchOption.TopDirectoryOnly)
        End If

        cbxTag.Items.Clear()

        Dim sFullPathFileName As String
        Dim objFendaNix As fendaNix
        Dim xmlElmListAutoShape As XmlNodeList
        Dim xmlElmListTag As XmlNodeList
        Dim bAbort As Boolean = False
        Dim sTag As String

        For Each sFullPathFileName In objEnumerator
            bAbort = False

            objFendaNix = New fendaNix()
            objFendaNix.Load(sFullPathFileName)

            ' A file that fails to load is passed over and the scan continues with the next one.
            If objFendaNix.Result.Code <> 0 Then
                bAbort = True
            End If

            If bAbort = False Then
                xmlElmListAutoShape = objFendaNix.ElementRoot.SelectNodes("AutoShape")

                For Each xmlElmAutoShape As XmlElement In xmlElmListAutoShape
                    xmlElmListTag = xmlElmAutoShape.SelectNodes("Tag")

                    For Each xmlElmTag As XmlElement In xmlElmListTag
                        sTag = xmlElmTag.GetAttribute("value")

                        ' Values are compared as whole strings, so a keyword repeated across
                        ' shapes and files appears once; the empty value of a placeholder Tag is
                        ' collected as an item too.
                        If cbxTag.Items.IndexOf(sTag) = -1 Then
                            cbxTag.Items.Add(sTag)
                        End If
                    Next
                Next
            End If
        Next

        Return rbt
    End Function

    Private Sub btnAddTagAllFiles_Click(sender As Object, e As EventArgs) Handles btnAddTagAllFiles.Click
        Dim rbt As evnobexReturns

        tsslMessage.Text = ""

        If txbFolderName.Text.Length = 0 Then
            MsgBox("検索フォルダを入力して下さい", MsgBoxStyle.Exclamation, "全ファイルへタグ追加")

            Return
        End If

        ' Only this emptiness check trims; the untrimmed text is what gets written and matched, so
        ' leading or trailing spaces become part of the tag.
        If cbxTag.Text.Trim.Length = 0 Then
            MsgBox("タグを入力して下さい。", MsgBoxStyle.Exclamation, "全ファイルへタグ追加")

            Return
        End If

        If MsgBox("フォルダ：" & txbFolderName.Text &
                  vbCrLf & "タグワード：" & cbxTag.Text & vbCrLf & vbCrLf &
                  "上記の条件で全てのファイルにタグを追加します" & vbCrLf & vbCrLf &
                  "よろしいですか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "タグ削除") = MsgBoxResult.No Then

            Return
        End If

        rbt = AddTagToAllFiles(txbFolderName.Text, cbxTag.Text)

        If rbt.Code <> 0 Then
            MsgBox(rbt.ErrorMessages(0), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "全ファイルへタグ追加")

            Return
        End If

        tsslMessage.Text = "指定フォルダにある全てのファイルにキーワードを追加しました。"
    End Sub

    Private Function AddTagToAllFiles(sParentFolder As String, sKeyTag As String) As evnobexReturns
        Dim rbt As New evnobexReturns
        Dim objEnumerator As IEnumerable(Of String)

        If ckbxDeepSearch.Checked = True Then
            objEnumerator = EnumerateOasxFiles(sParentFolder)
        Else
            objEnumerator = Directory.EnumerateFiles(sParentFolder, "*.oasx", SearchOption.TopDirectoryOnly)
        End If

        Dim sFullPathFileName As String
        Dim objFendaNix As fendaNix
        Dim xmlElmListAutoShape As XmlNodeList
        Dim xmlElmListTag As XmlNodeList
        Dim xmlElmAutoShape As XmlElement
        Dim xmlElmTag As XmlElement
        Dim xmlAttrValue As XmlAttribute
        Dim bAbort As Boolean = False
        Dim bAdded As Boolean

        For Each sFullPathFileName In objEnumerator
            bAbort = False

            objFendaNix = New fendaNix()
            objFendaNix.Load(sFullPathFileName)

            If objFendaNix.Result.Code <> 0 Then
                bAbort = True
            End If

            If bAbort = False Then
                xmlElmListAutoShape = objFendaNix.ElementRoot.SelectNodes("AutoShape")

                For Each xmlElmAutoShape In xmlElmListAutoShape
                    xmlElmListTag = xmlElmAutoShape.SelectNodes("Tag")

                    ' bAdded true means the shape already carries the tag, so nothing is appended
                    ' and no save happens for that shape.
                    bAdded = False
                    For Each xmlElmTag In xmlElmListTag
                        If xmlElmTag.GetAttribute("value") = sKeyTag Then
                            bAdded = True

                            Exit For
                        End If
                    Next

                    If bAdded = False Then
                        xmlAttrValue = objFendaNix.xmlDocument.CreateAttribute("value")
                        xmlAttrValue.Value = sKeyTag

                        ' Example: a shape holding only the empty placeholder Tag gains Tag value
                        ' X, then TuneTags drops the placeholder, leaving just X.
                        xmlElmTag = objFendaNix.xmlDocument.CreateElement("Tag")
                        xmlElmTag.Attributes.Append(xmlAttrValue)
                        xmlElmAutoShape.AppendChild(xmlElmTag)

                        TuneTags(xmlElmAutoShape)

                        ' Saving happens per changed shape, so a file with three untagged shapes
                        ' is written three times; the first save failure ends the whole run with
                        ' earlier files already modified.
                        objFendaNix.Save(sFullPathFileName)

                        If objFendaNix.Result.Code <> 0 Then
                            rbt.CopyFrom(objFendaNix.Result)

                            Return rbt
                        End If
                    End If
                Next
            End If
        Next

        Return rbt
    End Function

    Private Sub btnRemoveTagAllFiles_Click(sender As Object, e As EventArgs) Handles btnRemoveTagAllFiles.Click
        Dim rbt As evnobexReturns

        tsslMessage.Text = ""

        If txbFolderName.Text.Length = 0 Then
            MsgBox("検索フォルダを入力して下さい", MsgBoxStyle.Exclamation, "全ファイルからタグ削除")

            Return
        End If

        If cbxTag.Text.Trim.Length = 0 Then
            MsgBox("タグを入力して下さい。", MsgBoxStyle.Exclamation, "全ファイルからタグ削除")

            Return
        End If

        If MsgBox("フォルダ：" & txbFolderName.Text &
                  vbCrLf & "タグワード：" & cbxTag.Text & vbCrLf & vbCrLf &
                  "上記の条件で全てのファイルからタグを削除します" & vbCrLf & vbCrLf &
                  "よろしいですか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "タグ削除") = MsgBoxResult.No Then

            Return
        End If

        rbt = RemoveTagFromAllFiles(txbFolderName.Text, cbxTag.Text)

        If rbt.Code <> 0 Then
            MsgBox(rbt.ErrorMessages(0), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "全ファイルからタグ削除")

            Return
        End If

        tsslMessage.Text = "指定フォルダにある全てのファイルからキーワードを削除しました。"
    End Sub

    Private Function RemoveTagFromAllFiles(sParentFolder As String, sKeyTag As String) As evnobexReturns
        Dim rbt As New evnobexReturns
        Dim objEnumerator As IEnumerable(Of String)

        If ckbxDeepSearch.Checked = True Then
            objEnumerator = EnumerateOasxFiles(sParentFolder)
        Else
            objEnumerator = Directory.EnumerateFiles(sParentFolder, "*.oasx", SearchOption.TopDirectoryOnly)
        End If

        Dim sFullPathFileName As String
        Dim objFendaNix As fendaNix
        Dim xmlElmListAutoShape As XmlNodeList
        Dim xmlElmListTag As XmlNodeList
        Dim xmlElmAutoShape As XmlElement
        Dim xmlElmTag As XmlElement
        Dim bAbort As Boolean = False
        Dim objListTags As New List(Of XmlElement)
        Dim xmlElmTagToDelete As XmlElement

        For Each sFullPathFileName In objEnumerator
            bAbort = False
            ' The match list is reset per file, not per shape, so it holds matches from every
            ' shape seen so far in this file.
            objListTags.Clear()

            objFendaNix = New fendaNix()
            objFendaNix.Load(sFullPathFileName)

            If objFendaNix.Result.Code <> 0 Then
                bAbort = True
            End If

            If bAbort = False Then
                xmlElmListAutoShape = objFendaNix.ElementRoot.SelectNodes("AutoShape")

                For Each xmlElmAutoShape In xmlElmListAutoShape
                    xmlElmListTag = xmlElmAutoShape.SelectNodes("Tag")

                    For Each xmlElmTag In xmlElmListTag
                        If xmlElmTag.GetAttribute("value") = sKeyTag Then
                            objListTags.Add(xmlElmTag)
                        End If
                    Next

                    For Each xmlElmTagToDelete In objListTags
                        ' Elements gathered from earlier shapes were already detached on a
                        ' previous pass and have no parent, so this check keeps them from being
                        ' removed twice.
                        If xmlElmTagToDelete.ParentNode IsNot Nothing Then
                            xmlElmTagToDelete.ParentNode.RemoveChild(xmlElmTagToDelete)
                        End If
                    Next

                    ' If removal leaves a shape with no Tag, TuneTags restores an empty
                    ' placeholder, so a processed shape keeps at least one Tag element.
                    TuneTags(xmlElmAutoShape)

                    ' Because the list spans shapes, once any shape in the file has matched, each
                    ' following shape also triggers a save of the same file.
                    If objListTags.Count > 0 Then
                        objFendaNix.Save(sFullPathFileName)

                        If objFendaNix.Result.Code <> 0 Then
                            rbt.CopyFrom(objFendaNix.Result)

                            Return rbt
                        End If
                    End If
                Next
            End If
        Next

        Return rbt
    End Function

    ''' <summary>
    ''' Normalises a shape's Tag children: it removes tags whose value is empty, then appends one
    ''' Tag with an empty value if none remain. Example: tags with values empty and A leave just A,
    ''' while a shape whose only tag A was removed ends with one empty Tag.
    ''' </summary>
    Private Sub TuneTags(xmlElmAutoShape As XmlElement)
        Dim xmlElmList As XmlNodeList
        Dim xmlElmAttributeValue As XmlElement
        Dim xmlElmAttribute As XmlElement

        xmlElmList = xmlElmAutoShape.SelectNodes("Tag")

        For Each xmlElmAttributeValue In xmlElmList
            If xmlElmAttributeValue.GetAttribute("value").Length = 0 Then
                xmlElmAutoShape.RemoveChild(xmlElmAttributeValue)
            End If
        Next

        xmlElmList = xmlElmAutoShape.SelectNodes("Tag")

        If xmlElmList.Count = 0 Then
            xmlElmAttribute = xmlElmAutoShape.OwnerDocument.CreateElement("Tag")
            xmlElmAttribute.SetAttribute("value", "")
            xmlElmAutoShape.AppendChild(xmlElmAttribute)
        End If
    End Sub

    Private Function EnumerateOasxFiles(sFolder As String) As List(Of String)
        ' Files in the folder itself are read first; an access error at this top level reaches the
        ' caller, while one from a subfolder only drops that subtree.
        Dim objList As New List(Of String)(Directory.GetFiles(sFolder, "*.oasx"))

        For Each sSubFolder As String In Directory.GetDirectories(sFolder)
            Try
                objList.AddRange(EnumerateOasxFiles(sSubFolder))
            Catch ex As UnauthorizedAccessException
            End Try
        Next

        Return objList
    End Function

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Closing always reports OK to the caller, whatever was done in the dialog.
        Me.DialogResult = DialogResult.OK

        Me.Close()
    End Sub
End Class
