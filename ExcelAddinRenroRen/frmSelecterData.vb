' Lets the user pick a value out of the cells currently selected in Excel. The selection's first
' row becomes column headers and the rest becomes rows of a source table. A key column and a
' keyword chosen in two combo boxes filter that table into a result table bound to the grid:
' either all rows or the first row whose key matches. Clicking a grid cell writes its value into
' the active selection or copies it to the clipboard, depending on a mode toggled by an image
' button. The frameless form is dragged by its surface and resized through the non-client hit
' test.
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports Excel = Microsoft.Office.Interop.Excel

Public Class frmSelecterData

    Private Const WS_EX_TOOLWINDOW As Integer = 128
    Private Const WS_EX_CLIENTEDGE As Integer = 512
    Private Const WS_EX_WINDOWEDGE As Integer = 256

    ' メッセージ
    Private Const WM_NCHITTEST As Integer = 132
    ''' <summary>
    ''' Hit-test codes tell Windows which part of a window frame lies under the pointer; WndProc
    ''' returns only the four edge and four corner codes.
    ''' </summary>
    Private Const HTERROR As Integer = -2
    Private Const HTTRANSPARENT As Integer = -1
    Private Const HTNOWHERE As Integer = 0
    Private Const HTCLIENT As Integer = 1
    Private Const HTCAPTION As Integer = 2
    Private Const HTSYSMENU As Integer = 3
    Private Const HTGROWBOX As Integer = 4
    Private Const HTSIZE As Integer = HTGROWBOX
    Private Const HTMENU As Integer = 5
    Private Const HTHSCROLL As Integer = 6
    Private Const HTVSCROLL As Integer = 7
    Private Const HTMINBUTTON As Integer = 8
    Private Const HTMAXBUTTON As Integer = 9
    Private Const HTLEFT As Integer = 10
    Private Const HTRIGHT As Integer = 11
    Private Const HTTOP As Integer = 12
    Private Const HTTOPLEFT As Integer = 13
    Private Const HTTOPRIGHT As Integer = 14
    Private Const HTBOTTOM As Integer = 15
    Private Const HTBOTTOMLEFT As Integer = 16
    Private Const HTBOTTOMRIGHT As Integer = 17
    Private Const HTBORDER As Integer = 18
    Private Const HTREDUCE As Integer = HTMINBUTTON
    Private Const HTZOOM As Integer = HTMAXBUTTON
    Private Const HTSIZEFIRST As Integer = HTLEFT
    Private Const HTSIZELAST As Integer = HTBOTTOMRIGHT

    ' ソースデータ
    Private m_dtSource As DataTable

    ' 処理結果データ
    Private m_dtResult As DataTable

    ''' <summary>
    ''' True writes a clicked cell straight into the Excel selection, False copies it to the
    ''' clipboard; it starts True on load and pbxOutput flips it.
    ''' </summary>
    Private m_bOutputDirect As Boolean

    'マウスポインタの位置
    Private ptMouse As Point

    ''' <summary>
    ''' ORs in the tool-window extended style so every style bit the base form requests is kept.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or WS_EX_TOOLWINDOW
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Without a title, control box or border there is no frame to grab, so resizing relies on
    ''' WndProc and moving relies on the mouse handlers.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = String.Empty
        Me.ControlBox = False
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.ShowInTaskbar = True

    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            ' LParam packs screen coordinates with X in the low word and Y in the high word, both
            ' signed. For example, X=300, Y=200 gives 13107500.
            Case WM_NCHITTEST
                'lParamの下位ワードを捕捉
                'lParamの上位ワードを捕捉
                Dim lParamBytes As Byte() = BitConverter.GetBytes(m.LParam.ToInt64())
                ' ToInt16 at byte offsets 0 and 2 reads each word as signed, so negative
                ' coordinates on monitors left of or above the primary one stay negative.
                Dim pos As Point = Me.PointToClient(New Point(BitConverter.ToInt16(lParamBytes, 0), BitConverter.ToInt16(lParamBytes, 2)))

                ' With no border the client rectangle covers the whole form, so a 5-pixel band
                ' inside it acts as the frame. In a 200x100 client, (2,50) gives HTLEFT and
                ' (198,98) gives HTBOTTOMRIGHT, since 198 > 195 and 98 > 95. Interior points fall
                ' through to the base handler.
                If pos.X <= Me.ClientRectangle.Right AndAlso pos.X >= Me.ClientRectangle.Left AndAlso pos.Y >= Me.ClientRectangle.Top AndAlso pos.Y <= Me.ClientRectangle.Bottom Then
                    If pos.X < Me.ClientRectangle.Left + 5 Then
                        If pos.Y < Me.ClientRectangle.Top + 5 Then
                            m.Result = HTTOPLEFT
                            ' Returning skips MyBase.WndProc, which would overwrite the result
                            ' with the default client hit.
                            Return
                        ElseIf pos.Y > Me.ClientRectangle.Bottom - 5 Then
                            m.Result = HTBOTTOMLEFT
                            Return
                        Else
                            m.Result = HTLEFT
                            Return
                        End If
                    ElseIf pos.X > Me.ClientRectangle.Right - 5 Then
                        If pos.Y < Me.ClientRectangle.Top + 5 Then
                            m.Result = HTTOPRIGHT
                            Return
                        ElseIf pos.Y > Me.ClientRectangle.Bottom - 5 Then
                            m.Result = HTBOTTOMRIGHT
                            Return
                        Else
                            m.Result = HTRIGHT
                            Return
                        End If
                    ElseIf pos.Y < Me.ClientRectangle.Top + 5 Then
                        m.Result = HTTOP
                        Return
                    ElseIf pos.Y > Me.ClientRectangle.Bottom - 5 Then
                        m.Result = HTBOTTOM
                        Return
                    End If
                End If
            Case Else
                Exit Select
        End Select
        MyBase.WndProc(m)
    End Sub

    Private Sub frmDataSelecter_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Selection A1:C4 yields three columns from row 1 and three data rows from rows 2 to 4; a
        ' single-cell selection yields one column and no rows.
        Dim activeRng As Excel.Range = Globals.ThisAddIn.Application.Selection
        Dim oDR As DataRow
        Dim i As Integer
        Dim j As Integer
        Dim cell As Excel.Range
        Dim sVal As String
        m_bOutputDirect = True
        'ソースデータテーブル作成
        m_dtSource = New DataTable
        ' The result table gets the same columns in the same order as the source, so ImportRow can
        ' copy source rows into it.
        m_dtResult = New DataTable
        For i = 1 To activeRng.Columns.Count
            cell = activeRng(1, i)
            sVal = ""
            If Not cell.Value2 Is Nothing Then
                ' Value2 is assigned to a String, so numbers and other non-text cells are held as
                ' their text form.
                sVal = cell.Value2
            End If
            ' A header repeated in the row is kept as a blank header, since a table holds each
            ' column name once.
            If m_dtSource.Columns.Contains(sVal) Then sVal = ""
            m_dtResult.Columns.Add(sVal)
            m_dtSource.Columns.Add(sVal)
            If sVal.Length > 0 Then
                ' Only non-blank headers are offered as keys, so cbxKeyColumn.Text always names a
                ' real column when it is used as a lookup.
                cbxKeyColumn.Items.Add(sVal)
            End If
        Next
        'データグリッドビューに結果データテーブルを設定
        dgvItem.RowHeadersVisible = False
        dgvItem.DataSource = m_dtResult
        '2行目から選択範囲の最終行までループ
        For i = 2 To activeRng.Rows.Count
            oDR = m_dtSource.NewRow
            For j = 1 To activeRng.Columns.Count
                cell = activeRng(i, j)
                sVal = ""
                If Not cell.Value2 Is Nothing Then
                    sVal = cell.Value2
                End If
                ' Cells are stored by position: every header cell, blank or not, has a column.
                oDR(j - 1) = sVal
            Next
            m_dtSource.Rows.Add(oDR)
        Next
        If cbxKeyColumn.Items.Count > 0 Then
            ' Setting the index raises cbxKeyColumn_SelectedIndexChanged, which fills cbxKeyword
            ' from m_dtSource; the source rows must already be loaded here.
            cbxKeyColumn.SelectedIndex = 0
        End If
        ' This must follow the key column selection, which fills cbxKeyword with "[全て]" at index
        ' 0. Selecting it then loads all rows into the grid. An empty header row gives no key
        ' column, and cbxKeyword stays empty.
        If cbxKeyword.Items.Count > 0 Then cbxKeyword.SelectedIndex = 0
        cAddinUtility.LocateCenter(Me)
    End Sub

    Private Sub frmDataSelecter_MouseEnter(sender As Object, e As System.EventArgs) Handles MyBase.MouseEnter
        ' Takes keyboard focus as soon as the pointer enters, without needing a click.
        Me.Focus()
    End Sub

    Private Sub cbxKeyColumn_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cbxKeyColumn.SelectedIndexChanged
        Dim i As Integer

        If cbxKeyColumn.SelectedIndex <> -1 Then
            ' Keyword list is rebuilt as "[全て]" followed by each source row's key value in row
            ' order, with repeats kept, so item i+1 belongs to source row i.
            cbxKeyword.Items.Clear()
            cbxKeyword.Items.Add("[全て]")
            For i = 0 To m_dtSource.Rows.Count - 1
                cbxKeyword.Items.Add(m_dtSource.Rows(i)(cbxKeyColumn.Text))
            Next
        End If

    End Sub

    Private Sub cbxKeyword_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cbxKeyword.SelectedIndexChanged
        Dim oDR As DataRow
        Dim i As Integer
        Dim iRow As Integer

        ' Index 0 is "[全て]": every source row is copied into the result table, so the grid shows
        ' everything.
        If cbxKeyword.SelectedIndex = 0 Then
            m_dtResult.Rows.Clear()
            For iRow = 0 To m_dtSource.Rows.Count - 1
                oDR = m_dtSource.Rows(iRow)
                m_dtResult.ImportRow(oDR)
            Next
            Exit Sub
        End If

        Call Search()

    End Sub

    Private Sub cbxKeyword_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cbxKeyword.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter searches for whatever text was typed, even if it is not in the list.
            Call Search()
        End If
    End Sub

    Private Sub Search()
        Dim oDR As DataRow
        Dim i As Integer
        Dim bFind As Boolean
        ' Search shows the first source row whose key-column value equals the keyword, compared as
        ' text. Later matches are not shown, and no match leaves the grid empty.
        m_dtResult.Rows.Clear()
        bFind = False
        '一致行にデータインポート
        For i = 0 To m_dtSource.Rows.Count - 1
            If m_dtSource.Rows(i)(cbxKeyColumn.Text) = cbxKeyword.Text Then
                bFind = True
                Exit For
            End If
        Next
        If bFind Then
            oDR = m_dtSource.Rows(i)
            m_dtResult.ImportRow(oDR)
        End If
    End Sub

    Private Sub pbxOutput_Click(sender As Object, e As System.EventArgs) Handles pbxOutput.Click
        If m_bOutputDirect Then
            m_bOutputDirect = False
            ' The image follows the mode just selected, read by key from ImageList1.
            pbxOutput.Image = ImageList1.Images.Item("clipboard")
        Else
            m_bOutputDirect = True
            pbxOutput.Image = ImageList1.Images.Item("direct")
        End If

    End Sub

    Private Sub dgvItem_CellMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvItem.CellMouseClick

        ' Header clicks arrive with index -1 and carry no cell value.
        If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then
            Exit Sub
        End If

        Dim sText As String
        '直接貼付
        If m_bOutputDirect Then
            ' Only the top-left cell of the current Excel selection receives the value, whatever
            ' the selection's size.
            Globals.ThisAddIn.Application.Selection(1, 1).value2 =
                dgvItem.Item(e.ColumnIndex, e.RowIndex).Value

        Else
            'クリップボード
            sText = dgvItem.Item(e.ColumnIndex, e.RowIndex).Value
            ' Clipboard.SetText rejects empty text, so an empty cell leaves the clipboard
            ' unchanged.
            If Not String.IsNullOrEmpty(sText) Then
                System.Windows.Forms.Clipboard.SetText(sText)
            End If
        End If

    End Sub

    ' フォーム マウスダウンイベント
    ' マウスポインタの位置を取得
    Private Sub frmSheetSelecter_MouseDown(ByVal sender As System.Object, _
       ByVal e As System.Windows.Forms.MouseEventArgs) _
       Handles Me.MouseDown
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            ' The press point is kept in client coordinates so MouseMove can measure how far the
            ' pointer moves from it.
            ptMouse = New Point(e.X, e.Y)
        End If
    End Sub

    ' フォーム マウスムーブイベント
    ' マウスポインタの移動に合わせてフォームを移動させる
    Private Sub frmSheetSelecter_MouseMove(ByVal sender As System.Object, _
       ByVal e As System.Windows.Forms.MouseEventArgs) _
       Handles Me.MouseMove
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            ' Pressing at (10,10) and moving to (15,12) shifts the form by (5,2); the form then
            ' sits under the pointer again, keeping ptMouse as the grip point.
            Me.Location = New Point( _
               Me.Location.X + e.X - ptMouse.X, _
               Me.Location.Y + e.Y - ptMouse.Y)
        End If
    End Sub

    Private Sub pbxClose_Click(sender As Object, e As EventArgs) Handles pbxClose.Click
        ' Setting Cancel before closing lets a ShowDialog caller tell that the form was dismissed.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub
End Class
