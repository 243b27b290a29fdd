' Shows an auto shape's current image next to a replacement the user picks, and reports OK or
' Cancel to the caller. The caller must set AutoShapeInfoSrc and show the form with an
' ATSPfrmWeAutoShape owner before Load runs. Load reads the old image from that owner. The browse
' button fills the file path box and the new preview. The chosen path stays in txbImageFile for
' the caller to read.
Imports evnobex

Public Class ATSPfrmReplaceImage

    Private m_AutoShapeInfoSrc As cAutoShapeInfo

    Public Property AutoShapeInfoSrc() As cAutoShapeInfo
        Get
            Return m_AutoShapeInfoSrc
        End Get
        Set(ByVal value As cAutoShapeInfo)
            m_AutoShapeInfoSrc = value
        End Set
    End Property


    ''' <summary>
    ''' 画面初期化
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmReplaceImage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Me.txbOasxFile.Text = m_AutoShapeInfoSrc.sFile
        With m_AutoShapeInfoSrc
            ' DirectCast throws if Owner is missing or of another type.
            Dim rtn As evnobexReturns = DirectCast(Owner, ATSPfrmWeAutoShape).GetImageFromOasX(.xmlDocAutoShape)
            ' A nonzero Code counts as failure: the first message is shown and the old-image box
            ' stays empty.
            If rtn.Code Then
                MsgBox(rtn.ErrorMessages(0), MsgBoxStyle.Critical, "致命的なエラー")
                Exit Sub
            End If
            ' On success, Value is expected to hold an Image.
            Dim img = DirectCast(rtn.Value, Image)

            Me.pbxOasxImageOld.Image = img

        End With
    End Sub

    ''' <summary>
    ''' 「参照」ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSelectImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectImage.Click
        Dim myOpenFileDialog As New OpenFileDialog()
        Dim sImageFile As String
        With myOpenFileDialog
            .Filter = _
                "画像ファイル(*.png;*.gif;*.jpg;*bmp)|*.png;*.gif;*.jpg;*bmp"
            .Title = "開くファイルを選択してください"
            .RestoreDirectory = True

            ' If the dialog is cancelled, the path box and new preview keep their earlier values.
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                'OKボタンがクリックされたとき、選択されたファイル名を表示する
                Me.txbImageFile.Text = .FileName
                sImageFile = .FileName
                ' PictureBox.Load reads the file synchronously, so an unreadable image throws
                ' here.
                Me.pbxOasxImageNew.Load(sImageFile)
            End If
        End With
        myOpenFileDialog.Dispose()

    End Sub

    ''' <summary>
    ''' OK押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult before closing lets the ShowDialog caller tell OK from Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' キャンセル押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


End Class
