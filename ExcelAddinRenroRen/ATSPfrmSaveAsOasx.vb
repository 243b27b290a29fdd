' Lets the user attach tag strings to an AutoShape XML document and write it as an .oasx file,
' either choosing a new file ("Save" mode) or editing the tags of a given file. The caller sets
' sMode, sFile, xmlDocAutoShape, RootFolder and imgOasxe before the form loads, and Load fills the
' tag grid and shows the new image. Browsing to an existing file reloads the grid from that file,
' shows its image through the owner form and offers to reuse its image attribute. On OK, Save
' replaces the Tag elements with the grid rows and writes the file.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml

Imports evnobex
Imports evnobex.evnobexUtility


Public Class ATSPfrmSaveAsOasx


    ''' <summary>格納するファイル名</summary>
    Private m_sFile As String
    Public Property sFile() As String
        Get
            Return Me.m_sFile
        End Get
        Set(ByVal value As String)
            Me.m_sFile = value
        End Set
    End Property
    ''' <summary>操作モード</summary>
    Private m_sMode As String
    ''' <summary>
    ''' Only "Save" selects save mode; any other value, including Nothing, runs the tag-editing
    ''' branch in Load, which then needs xmlDocAutoShape to be set.
    ''' </summary>
    Public Property sMode() As String
        Get
            Return Me.m_sMode
        End Get
        Set(ByVal value As String)
            Me.m_sMode = value
        End Set
    End Property

    ''' <summary>マクロが一つの場合の図形Xml文字列</summary>
    Private m_xmlDocAutoShape As XmlDocument
    Public Property xmlDocAutoShape() As XmlDocument
        Get
            Return Me.m_xmlDocAutoShape
        End Get
        Set(ByVal value As XmlDocument)
            Me.m_xmlDocAutoShape = value
        End Set
    End Property

    ''' <summary>操作対象のル－トフォルダ</summary>
    Private m_sRootFolder As String
    Public Property RootFolder() As String
        Get
            Return Me.m_sRootFolder
        End Get
        Set(ByVal value As String)
            Me.m_sRootFolder = value
        End Set
    End Property

    Private m_imgOasx As Image
    Public Property imgOasxe() As Image
        Get
            Return Me.m_imgOasx
        End Get
        Set(ByVal value As Image)
            m_imgOasx = value
        End Set
    End Property

    ' 古いイメージを使う場合使用
    Private m_sOldImageString As String
    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    ''' <param name="sender">未使用</param>
    ''' <param name="e">未使用</param>
    ''' <remarks></remarks>
    Private Sub frmSaveAsImgX_Load( _
                                ByVal sender As Object, _
                                ByVal e As EventArgs) _
                            Handles MyBase.Load

        dgvTag.Columns.Add("Tag", "タグ")
        ' The old-image option stays disabled until an existing file is loaded through the browse
        ' button, since only then is there an image attribute to reuse.
        ckbxUseOldImage.Enabled = False

        ' oasx保存の場合
        If m_sMode = "Save" Then
            Me.Text = "oasx保存"
            ' oasx編集の場合
        Else
            Me.Text = "タグ編集"
            txbFileName.Text = m_sFile
            ' With the browse button hidden, the old-image option can never be enabled in edit
            ' mode.
            btnSetFileName.Visible = False ' 参照ボタン
            'datagridviewへのタグ設定
            Dim xmlNodetag As XmlNodeList = m_xmlDocAutoShape.DocumentElement.SelectNodes("AutoShape/Tag")
            For Each xmlNodeCurrent As XmlElement In xmlNodetag
                Dim dgvrTag As New DataGridViewRow
                dgvrTag.CreateCells(dgvTag)
                dgvrTag.Cells(0).Value = xmlNodeCurrent.GetAttribute("value")
                dgvTag.Rows.Add(dgvrTag)
            Next
        End If

        pbxOasxImageNew.Image = m_imgOasx

        m_sOldImageString = ""
    End Sub

    ''' <summary>
    ''' 保存ボタン処理
    ''' </summary>
    ''' <param name="sender">未使用</param>
    ''' <param name="e">未使用</param>
    ''' <remarks></remarks>
    Private Sub btnOK_Click( _
                        ByVal sender As Object, _
                        ByVal e As EventArgs) _
                    Handles btnOK.Click

        '   ファイル名未指定
        If Me.txbFileName.Text.Length = 0 Then
            MsgBox("ファイル名を入力して下さい", MsgBoxStyle.Exclamation, "図形ファイル保存")
            Exit Sub
        End If

        Dim brt As evnobexReturns
        brt = Save(txbFileName.Text)      ' コネクタ設定情報を保存

        ' A nonzero Code means failure; the first error message is shown and the form stays open
        ' so the user can change the name.
        If brt.Code <> 0 Then
            MsgBox(brt.ErrorMessages(0), MsgBoxStyle.Critical, "図形ファイル保存")
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the Tag list of the AutoShape element from the grid, then writes the document
    ''' through fendaNix; the result is a fresh evnobexReturns unless fendaNix reports a nonzero
    ''' Code, which is then copied into it.
    ''' </summary>
    Private Function Save(sFileName As String) As evnobexReturns

        Dim brtReturn As New evnobexReturns
        Dim bptxm As New evnobex.fendaNix(Me.m_xmlDocAutoShape)

        Dim xmlElemeAutoShape As XmlElement = bptxm.ElementRoot.SelectSingleNode("AutoShape")

        ' 以前のtag要素は全て削除
        Dim xmlNodetagAll As XmlNodeList = xmlElemeAutoShape.SelectNodes("Tag")
        ' Every existing Tag child is removed before the grid rows are written, so old and new
        ' tags never mix.
        For iOld As Integer = xmlNodetagAll.Count - 1 To 0 Step -1
            xmlElemeAutoShape.RemoveChild(xmlNodetagAll(iOld))
        Next
        Dim iTag As Integer = 0
        For Each dgvrTag As DataGridViewRow In dgvTag.Rows
            ' The grid's empty new-row placeholder is skipped so it does not become a tag.
            If dgvrTag.IsNewRow Then
            Else
                bptxm.CreateElement(xmlElemeAutoShape, "Tag")
                bptxm.AddAttribute("value", dgvrTag.Cells(0).Value)
                iTag = iTag + 1
            End If
        Next
        ' With no rows, one Tag with an empty value is still written, so the saved AutoShape keeps
        ' at least one Tag; clearing the grid and saving gives a single Tag with value "".
        If iTag = 0 Then
            bptxm.CreateElement(xmlElemeAutoShape, "Tag")
            bptxm.AddAttribute("value", "")
        End If

        ' Property要素が無い場合は追加
        If xmlElemeAutoShape.SelectSingleNode("Property") Is Nothing Then
            bptxm.CreateElement(xmlElemeAutoShape, "Property")
        End If

        ' The box can only be checked after a successful browse of an existing file, so
        ' m_sOldImageString then holds that file's image attribute.
        If ckbxUseOldImage.Checked Then ' 古いイメージを使用する
            xmlElemeAutoShape.SetAttribute("image", m_sOldImageString)
        End If

        ' Writes to the name in the text box, which may have been typed by hand rather than
        ' picked.
        bptxm.Save(sFileName)

        ' エラーがあったら終了
        If bptxm.Result.Code <> 0 Then
            brtReturn.CopyFrom(bptxm.Result)
            Save = brtReturn
            Exit Function
        End If

        Save = brtReturn
    End Function

    ''' <summary>
    ''' ファイル名設定ボタン（参照ボタン)処理 修正
    ''' </summary>
    ''' <param name="sender">未使用</param>
    ''' <param name="e">未使用</param>
    ''' <remarks></remarks>
    Private Sub btnSetFileName_Click( _
                                    ByVal sender As Object, _
                                    ByVal e As EventArgs) _
                                Handles btnSetFileName.Click

        ' 保存先フォルダ選択画面を開く
        Dim ofLoad As New System.Windows.Forms.SaveFileDialog
        ofLoad.InitialDirectory = m_sRootFolder ' 初期フォルダ
        ofLoad.FileName = ""                    ' 初期ファイル名
        ofLoad.Filter = "oasx(*.oasx)|*.oasx"   ' フィルター設定
        ofLoad.Title = "oasx形式で保存"          ' ダイアログのタイトル
        ofLoad.RestoreDirectory = True          ' 閉じる前に現在のディレクトリを復元するようにする

        If ofLoad.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txbFileName.Text = ofLoad.FileName ' FileName

            ' The owner must be an ATSPfrmWeAutoShape; its GetImageFromOasX turns the loaded
            ' document into the preview image.
            Dim frmOwner As ATSPfrmWeAutoShape = CType(Owner, ATSPfrmWeAutoShape)

            'fileが存在する場合
            If File.Exists(ofLoad.FileName) Then

                ' Turned off first, so if loading or image extraction fails below, the option
                ' stays off.
                ckbxUseOldImage.Checked = False
                ckbxUseOldImage.Enabled = False

                Dim xmlDoc As New XmlDocument
                ' 選択したXMLファイルを開く
                Try
                    ' On an XmlException the grid keeps its current rows, because it is cleared
                    ' only after a successful load.
                    xmlDoc.Load(txbFileName.Text)
                Catch ex As XmlException
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "図形ファイル保存")
                    Exit Sub
                End Try

                '既にあるタグはdatagridviewを一度クリア後設定
                dgvTag.Rows.Clear()

                ' Unlike Load, only the first AutoShape's tags are read, matching the AutoShape[1]
                ' element whose image attribute is kept.
                Dim xmlNodetag As XmlNodeList = xmlDoc.DocumentElement.SelectNodes("AutoShape[1]/Tag")
                For Each xmlNodeCurrent As XmlElement In xmlNodetag
                    Dim dgvrTag As New DataGridViewRow
                    dgvrTag.CreateCells(dgvTag)
                    dgvrTag.Cells(0).Value = xmlNodeCurrent.GetAttribute("value")
                    dgvTag.Rows.Add(dgvrTag)
                Next

                ' oasxドキュメントからイメージを取得
                Dim brt As evnobexReturns

                brt = frmOwner.GetImageFromOasX(xmlDoc)

                If brt.Code <> 0 Then
                    MsgBox(brt.ErrorMessages(0), MsgBoxStyle.Critical, "致命的なエラー")
                    Exit Sub
                End If

                Dim imgOasxe As Image
                imgOasxe = brt.Value

                pbxOasxImageOld.Image = imgOasxe

                ' 古いoasxのimage値を取得
                Dim xmlElementAutoShape As XmlElement = CType(xmlDoc.DocumentElement.SelectSingleNode("AutoShape[1]"), XmlElement)
                ' GetAttribute returns an empty string when the attribute is absent, so the reused
                ' image value may be empty.
                m_sOldImageString = xmlElementAutoShape.GetAttribute("image")
                ckbxUseOldImage.Enabled = True
            Else
                ckbxUseOldImage.Checked = False
                ckbxUseOldImage.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' タグクリアボタン処理
    ''' </summary>
    ''' <param name="sender">未使用</param>
    ''' <param name="e">未使用</param>
    ''' <remarks></remarks>
    Private Sub btnClearTa_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClearTag.Click
        ' Only the grid is cleared; Save then writes a single empty Tag.
        dgvTag.Rows.Clear()
    End Sub
End Class
