' Shows a borderless, resizable tool window that lists shapes as thumbnails in a one-column grid,
' and puts the clicked shape on the clipboard. Each shape is an XmlDocument whose root's first
' child carries base64 "image" and "value" attributes. On load, one row is built per document: the
' picture is decoded, scaled by the owner form to the cell size, and the document is kept in the
' cell Tag. A click reads that Tag back and copies a bitmap plus the raw "value" bytes under a
' custom format. The form answers WM_NCHITTEST to resize and moves by dragging; lstXmlDoc must be
' set before Load, and the owner must be an ATSPfrmWeAutoShape.
Imports WinForms = System.Windows.Forms
Imports evnobex

Public Class ATSPfrmPicker

#Region "Win32API"
    'フォーム表示用
    Private Const WS_EX_TOOLWINDOW As Integer = &H80
    Private Const WS_EX_CLIENTEDGE As Integer = &H200
    Private Const WS_EX_WINDOWEDGE As Integer = &H100
    'フォームサイズ可変用
    Const WM_NCHITTEST As Integer = &H84
    Const HTERROR As Integer = (-2)
    Const HTTRANSPARENT As Integer = (-1)
    Const HTNOWHERE As Integer = 0
    Const HTCLIENT As Integer = 1
    Const HTCAPTION As Integer = 2
    Const HTSYSMENU As Integer = 3
    Const HTGROWBOX As Integer = 4
    Const HTSIZE As Integer = HTGROWBOX
    Const HTMENU As Integer = 5
    Const HTHSCROLL As Integer = 6
    Const HTVSCROLL As Integer = 7
    Const HTMINBUTTON As Integer = 8
    Const HTMAXBUTTON As Integer = 9
    Const HTLEFT As Integer = 10
    Const HTRIGHT As Integer = 11
    Const HTTOP As Integer = 12
    Const HTTOPLEFT As Integer = 13
    Const HTTOPRIGHT As Integer = 14
    Const HTBOTTOM As Integer = 15
    Const HTBOTTOMLEFT As Integer = 16
    Const HTBOTTOMRIGHT As Integer = 17
    Const HTBORDER As Integer = 18
    Const HTREDUCE As Integer = HTMINBUTTON
    Const HTZOOM As Integer = HTMAXBUTTON
    Const HTSIZEFIRST As Integer = HTLEFT
    Const HTSIZELAST As Integer = HTBOTTOMRIGHT
#End Region

    Private ptMouse As Point            'VBフォームの座標取得用

    Private m_lstXmlDoc As List(Of Xml.XmlDocument)

#Region "フォームロード"

    ''' <summary>
    ''' ツールウィンドウとして表示する
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' CreateParams is read when the window handle is created, so the tool-window extended
            ' style applies from the start.
            cp.ExStyle = cp.ExStyle Or WS_EX_TOOLWINDOW
            Return cp
        End Get
    End Property

    ''' <summary>
    '''フォームロード直後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'キャプション、追加ボタン、アイコンを非表示にする
        Me.Text = String.Empty
        Me.ControlBox = False
        ' With no border, Windows gives the window no sizing edges, which is why WndProc answers
        ' the hit test itself.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        Me.ShowInTaskbar = True
    End Sub

    ''' <summary>
    ''' フォームサイズ変更時の処理
    ''' </summary>
    ''' <param name="m"></param>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Select Case m.Msg
            Case WM_NCHITTEST
                'フォームの表示エリア内でのマウス位置を取得
                Dim lParamBytes As Byte() = BitConverter.GetBytes(m.LParam.ToInt64())
                Dim ptMousePoint As Point = PointToClient(New Point(BitConverter.ToInt16(lParamBytes, 0), BitConverter.ToInt16(lParamBytes, 2)))
                'フォームの表示されているエリア内なら検査
                If ptMousePoint.X > ClientRectangle.Right Then Exit Select
                If ptMousePoint.X < ClientRectangle.Left Then Exit Select
                If ptMousePoint.Y < ClientRectangle.Top Then Exit Select
                If ptMousePoint.Y > ClientRectangle.Bottom Then Exit Select
                'フォーム境界部にマウスがあるかのチェック
                '上下左右フォーム境界に5ドットだけ左上左下～
                If ptMousePoint.X < ClientRectangle.Left + 5 Then
                    If ptMousePoint.Y < ClientRectangle.Top + 5 Then
                        ' Returning here skips MyBase.WndProc, so Windows uses this hit-test value
                        ' instead of the default one.
                        m.Result = HTTOPLEFT
                        Return
                    ElseIf ptMousePoint.Y > ClientRectangle.Bottom - 5 Then
                        m.Result = HTBOTTOMLEFT
                        Return
                    Else
                        m.Result = HTLEFT
                        Return
                    End If
                ElseIf ptMousePoint.X > ClientRectangle.Right - 5 Then
                    If ptMousePoint.Y < ClientRectangle.Top + 5 Then
                        m.Result = HTTOPRIGHT
                        Return
                    ElseIf ptMousePoint.Y > ClientRectangle.Bottom - 5 Then
                        m.Result = HTBOTTOMRIGHT
                        Return
                    Else
                        m.Result = HTRIGHT
                        Return
                    End If
                Else
                    ' In the middle band only the top and bottom edges count; any other point goes
                    ' to the base handler, so the interior still gets mouse events for dragging.
                    If ptMousePoint.Y < ClientRectangle.Top + 5 Then
                        m.Result = HTTOP
                        Return
                    ElseIf ptMousePoint.Y > ClientRectangle.Bottom - 5 Then
                        m.Result = HTBOTTOM
                        Return
                    End If
                End If
        End Select
        MyBase.WndProc(m) 'ベースのプロセッサに処理を移行
    End Sub

    ''' <summary>
    ''' マウスが押された時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub frmSheetSelecter_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' The press point, in client coordinates, is the anchor that MouseMove keeps under the
        ' cursor.
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then ptMouse = New Point(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' マウス移動時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub frmSheetSelecter_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            ' While the left button is held, the form shifts by the cursor's offset from the
            ' anchor; e.g. anchor (10,10) and a move event at (15,12) move it 5 right and 2 down.
            Me.Location = New Point(Me.Location.X + e.X - ptMouse.X, Me.Location.Y + e.Y - ptMouse.Y)
        End If
    End Sub
#End Region

#Region "ボタン"

    ''' <summary>
    ''' 閉じるボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub pbxClose_Click(sender As System.Object, e As System.EventArgs) Handles pbxClose.Click
        ' Closing raises Closed, which shows the owner again.
        Me.DialogResult = WinForms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

#Region "プロパティ"

#Region "XMLドキュメントリスト"
    ''' <summary>
    ''' frmPicker_Load iterates the backing field, so this must be assigned before the form loads; a
    ''' Nothing list fails at the For Each.
    ''' </summary>
    Public Property lstXmlDoc As List(Of System.Xml.XmlDocument)
        Set(ByVal value As List(Of System.Xml.XmlDocument))
            m_lstXmlDoc = value
        End Set
        Get
            ' Assigning to the property name sets the Get's return value, so this returns the
            ' field.
            lstXmlDoc = m_lstXmlDoc
        End Get
    End Property
#End Region

#End Region

#Region "フォームイベント"
    Private Sub frmPicker_Closed(sender As Object, e As System.EventArgs) Handles Me.Closed
        ' The cast requires the owner to be an ATSPfrmWeAutoShape.
        CType(Me.Owner, ATSPfrmWeAutoShape).Show()
    End Sub
#End Region

#Region "フォームロード時"
    Private Sub frmPicker_Load(sender As Object, e As EventArgs) Handles Me.Load
        dgvImage.ColumnHeadersVisible = False
        dgvImage.RowHeadersVisible = False

        '列セット
        SetColumns()

        '行セット＆オートシェイプ

        For Each xmlDocAutoShape As Xml.XmlDocument In m_lstXmlDoc
            Dim fll As New WinForms.DataGridViewRow
            Dim nRow As Integer
            '行追加
            fll.Height = 64
            fll.CreateCells(dgvImage)
            ' A blank placeholder gives the cell a value even when the document is Nothing.
            fll.Cells(0).Value = New Bitmap(10, 10)
            nRow = dgvImage.Rows.Add(fll)
            ' Nothing entries keep the placeholder and no Tag, so clicking them copies nothing.
            If Not xmlDocAutoShape Is Nothing Then
                'セルにセット
                SetAutoShape(xmlDocAutoShape, nRow, 0)
            End If

            dgvImage.CommitEdit(WinForms.DataGridViewDataErrorContexts.Commit)
        Next
    End Sub

    ''' <summary>
    ''' 列セット
    ''' </summary>
    Private Sub SetColumns()
        'カラムセット
        '一旦クリア
        dgvImage.Columns.Clear()
        'カラム追加
        Dim imgCol As New WinForms.DataGridViewImageColumn
        ' Columns are cleared first so this is the only column, index 0, which frmPicker_Load
        ' passes to SetAutoShape.
        imgCol.Name = "Image"
        imgCol.ValuesAreIcons = False
        imgCol.Image = New Bitmap(10, 10)
        ' Normal layout draws the image at its own size without stretching, which is why each
        ' picture is pre-scaled to the cell.
        imgCol.ImageLayout = WinForms.DataGridViewImageCellLayout.Normal
        imgCol.Description = "イメージ"
        dgvImage.Columns.Add(imgCol)

    End Sub


    ''' <summary>
    ''' Decodes one document's picture into a cell and stores the document in that cell's Tag for
    ''' SetClipboard.
    ''' </summary>
    Private Function SetAutoShape(ByVal xmlDocAutoShape As Xml.XmlDocument, ByVal nRow As Integer, ByVal nCell As Integer) As evnobexReturns
        Dim cls As New evnobexReturns

        '画像はGVMLから取り出す
        Dim xe As Xml.XmlElement = xmlDocAutoShape.DocumentElement.ChildNodes(0)
        Dim imgString As String = xe.GetAttribute("image")

        'データ復元
        Dim data As Byte() = System.Convert.FromBase64String(imgString)

        'メモリストリームに書き込み
        Dim ms As New System.IO.MemoryStream(data)

        'イメージに変換
        Dim imgBase As Image = Image.FromStream(ms, True)

        'セルサイズに合わせた大きさに再度描画
        Dim imgBtn As Bitmap = DirectCast(CType(Me.Owner, ATSPfrmWeAutoShape).ImageToCellImage(imgBase, _
                                                          dgvImage.Columns(nCell).Width, _
                                                          dgvImage.Rows(nRow).Height).Value, Bitmap)
        ' The source image can be released once the scaled copy exists.
        imgBase.Dispose()

        'イメージをセル内に貼り付け
        dgvImage.Rows(nRow).Cells(nCell).Value = imgBtn

        'Xmlをセルタグに保持
        dgvImage.Rows(nRow).Cells(nCell).Tag = xmlDocAutoShape

        Return cls

    End Function

#End Region
    '　================================================================
    '　クリック時処理
    '　----------------------------------------------------------------
    '戻り値 ：無し
    '　================================================================
    Private Sub dgvImage_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvImage.CellClick
        ' CellClick fires after the clicked cell becomes CurrentCell, which SetClipboard reads.
        SetClipboard()
    End Sub

    Private Sub SetClipboard()
        If Not dgvImage.CurrentCell Is Nothing Then
            If Not dgvImage.CurrentCell.Tag Is Nothing Then
                Dim xmlDocTag As Xml.XmlDocument = DirectCast(dgvImage.CurrentCell.Tag, Xml.XmlDocument)
                Dim xe As Xml.XmlElement = xmlDocTag.DocumentElement.ChildNodes(0)

                'GVML
                Dim gvml As String = xe.GetAttribute("value")
                Dim gv As Byte() = System.Convert.FromBase64String(gvml)
                Dim gvms As System.IO.MemoryStream = New System.IO.MemoryStream(gv)

                'PNG
                Dim img As String = xe.GetAttribute("image")
                Dim pn As Byte() = System.Convert.FromBase64String(img)
                ' The picture is decoded again from the document rather than taken from the scaled
                ' cell image, so the clipboard gets the stored picture at its own size.
                Dim png As Drawing.Image = Drawing.Image.FromStream(New System.IO.MemoryStream(pn), True)

                Dim d As New DataObject
                d.SetData(DataFormats.Bitmap, png)

                'GVML書き込み
                d.SetData("Art::GVML ClipFormat", gvms)

                ' Passing True keeps the data on the clipboard after this form closes.
                Clipboard.SetDataObject(d, True)

            End If
        End If
    End Sub

End Class
