' Shows a borderless tool window that lists every worksheet of every open Excel workbook in a
' grid, with each workbook's rows coloured from a fixed palette. Clicking a row activates that
' workbook and sheet in Excel. The toolbar buttons reorder rows in the grid only, and refresh
' rebuilds the list from Excel. The form has no system frame, so WndProc supplies edge resizing
' and the mouse handlers supply dragging. On close it reports its Name to an owner that must be a
' frmWeToolControl.
Option Strict On

Imports Microsoft.Office.Interop


Public Class frmSelecterSheet

    ''' <summary>
    ''' Only this extended style is applied, in CreateParams.
    ''' </summary>
    Private Const WS_EX_TOOLWINDOW As Integer = &H80
    Private Const WS_EX_CLIENTEDGE As Integer = &H200
    Private Const WS_EX_WINDOWEDGE As Integer = &H100
    ''' <summary>
    ''' Windows sends this message to ask which part of the window lies under the cursor; the answer
    ''' decides whether a press resizes, moves or clicks.
    ''' </summary>
    Private Const WM_NCHITTEST As Integer = &H84

    'このフォームのコントロールボックス内にポインタを置く時の戻り値である定数を宣言
    Private Const HTERROR As Integer = (-2)
    Private Const HTTRANSPARENT As Integer = (-1)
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
    ''' <summary>
    ''' These edge and corner codes are the answers WndProc returns so that Windows starts a resize
    ''' from that border.
    ''' </summary>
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

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            '　基本のスタイルを取得する
            Dim baseParam As CreateParams = MyBase.CreateParams
            baseParam.ExStyle = baseParam.ExStyle Or WS_EX_TOOLWINDOW   ' ToolWindowスタイルを追加してタスクバーに表示しないようにする
            Return baseParam
        End Get
    End Property


    ''' <summary>
    ''' Removing the caption, control box and border leaves no native frame, so resizing depends on
    ''' WndProc and moving depends on the MouseDown/MouseMove pair.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = String.Empty                 'キャプションデフォルト文字を消す（あくまでもデフォルトに設定された文字を消してるだけ）
        Me.ControlBox = False                  'コントロールボックスを消す
        Me.FormBorderStyle = FormBorderStyle.None  'ボーダーを消す
        Me.ShowInTaskbar = True
    End Sub

    ''' <summary>
    ''' Any point within 5 pixels of a client edge is reported as a border or corner so Windows
    ''' resizes the borderless form. Every other point and message falls through to the base
    ''' handler.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        'Windowsプロシージャ

        Select Case m.Msg
            Case WM_NCHITTEST
                'マウスの位置が、リサイズする場所かチェック

                'マウスの座標をクライアント座標に変換
                Dim lParamBytes As Byte() = BitConverter.GetBytes(m.LParam.ToInt64())
                Dim p As System.Drawing.Point = _
                    Me.PointToClient(New System.Drawing.Point(BitConverter.ToInt16(lParamBytes, 0), BitConverter.ToInt16(lParamBytes, 2)))

                ' Right and Bottom are compared inclusively, so the pixel just past the client
                ' area still counts as inside.
                If p.X <= Me.ClientRectangle.Right AndAlso p.X >= Me.ClientRectangle.Left AndAlso _
                p.Y >= Me.ClientRectangle.Top AndAlso p.Y <= Me.ClientRectangle.Bottom Then
                    ' Corners are tested before plain edges. In a 300x200 client area, (2,198) has
                    ' X<5 and Y>195, so it gives HTBOTTOMLEFT.
                    If p.X < Me.ClientRectangle.Left + 5 Then
                        If p.Y < Me.ClientRectangle.Top + 5 Then
                            m.Result = CType(HTTOPLEFT, IntPtr)
                        ElseIf p.Y > Me.ClientRectangle.Bottom - 5 Then
                            m.Result = CType(HTBOTTOMLEFT, IntPtr)
                        Else
                            m.Result = CType(HTLEFT, IntPtr)
                        End If
                    ElseIf p.X > Me.ClientRectangle.Right - 5 Then
                        If p.Y < Me.ClientRectangle.Top + 5 Then
                            m.Result = CType(HTTOPRIGHT, IntPtr)
                        ElseIf p.Y > Me.ClientRectangle.Bottom - 5 Then
                            m.Result = CType(HTBOTTOMRIGHT, IntPtr)
                        Else
                            m.Result = CType(HTRIGHT, IntPtr)
                        End If
                    ElseIf p.Y < Me.ClientRectangle.Top + 5 Then
                        m.Result = CType(HTTOP, IntPtr)
                    ElseIf p.Y > Me.ClientRectangle.Bottom - 5 Then
                        m.Result = CType(HTBOTTOM, IntPtr)
                    Else
                        ' The interior keeps the default hit-test answer, so clicks reach the grid
                        ' and controls normally.
                        GoTo DEF
                    End If

                    ' Returning here stops the base handler from overwriting the border code in
                    ' m.Result.
                    Exit Sub
                End If
        End Select
DEF:
        MyBase.WndProc(m)
    End Sub


    ''' <summary>
    ''' Expects Owner to be a frmWeToolControl; the owner is told which form closed by this form's
    ''' Name.
    ''' </summary>
    Private Sub frmSelecterSheet_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Dim frm = DirectCast(Me.Owner, frmWeToolControl)
        frm.CloseForm(Me.Name)
    End Sub

    ''' <summary>
    ''' Palette indexed by workbook position modulo its size. With ten colours, the eleventh
    ''' workbook reuses White.
    ''' </summary>
    Private m_lstColor As List(Of System.Drawing.Color)
    ''' <summary>
    ''' フォームロード時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmSheetSelecter_Load(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles MyBase.Load


        ' Filled before BuildSheetList runs, because that method indexes into this list.
        m_lstColor = New List(Of System.Drawing.Color)

        m_lstColor.Add(System.Drawing.Color.White)
        m_lstColor.Add(System.Drawing.Color.LemonChiffon)
        m_lstColor.Add(System.Drawing.Color.LightGreen)
        m_lstColor.Add(System.Drawing.Color.DarkTurquoise)
        m_lstColor.Add(System.Drawing.Color.Lavender)
        m_lstColor.Add(System.Drawing.Color.Gold)
        m_lstColor.Add(System.Drawing.Color.GreenYellow)
        m_lstColor.Add(System.Drawing.Color.Aquamarine)
        m_lstColor.Add(System.Drawing.Color.Plum)
        m_lstColor.Add(System.Drawing.Color.Orange)

        '列設定
        dgvSheets.Columns.Add("Sheet", "Sheet")
        ' Column 0 holds the sheet and column 1 the workbook; the click handler and row copying
        ' read Tags by these indexes.
        dgvSheets.Columns.Add("Book", "Book")

        'ヘッダーは非表示で
        dgvSheets.RowHeadersVisible = False

        'リストの更新
        BuildSheetList()

        'センター表示
        ExcelAddinRenroRen.cAddinUtility.LocateCenter(Me)

    End Sub
    ''' <summary>
    ''' マウスがエンターされた時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmSheetSelecter_MouseEnter( _
                    ByVal sender As Object, _
                    ByVal e As System.EventArgs) Handles Me.MouseEnter

        'フォーカス
        Me.Focus()
    End Sub


    ''' <summary>
    ''' リストボックスにシート一覧を表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BuildSheetList()

        ' Adds one row per worksheet, in Excel's workbook and sheet order. Each row's Tags keep
        ' the COM objects, and intct records the row of the active sheet.
        Dim bk As Excel.Workbook
        Dim sh As Excel.Worksheet
        Dim intct As Integer = 0
        Dim intbkCursor As Integer = 0
        Dim intbkno As Integer = 0
        Dim intRowNo As Integer

        Try

            '展開されているワークブックを全て取得
            For Each bk In Globals.ThisAddIn.Application.Workbooks

                'カレントブックインデックス取得
                intbkno = intbkCursor Mod m_lstColor.Count
                ' Worksheets excludes chart sheets, so those never appear in the list.
                For Each sh In bk.Worksheets
                    Dim newRow As New DataGridViewRow()
                    newRow.CreateCells(dgvSheets)
                    newRow.Cells(0).Value = sh.Name
                    newRow.Cells(0).Style.BackColor = m_lstColor(intbkno)
                    ' Keeping the object lets a click activate the sheet directly, without looking
                    ' it up by name.
                    newRow.Cells(0).Tag = CObj(sh)

                    newRow.Cells(1).Value = bk.Name
                    newRow.Cells(1).Style.BackColor = m_lstColor(intbkno)
                    newRow.Cells(1).Tag = CObj(bk)

                    '行を追加
                    intRowNo = dgvSheets.Rows.Add(newRow)
                    dgvSheets.CommitEdit(DataGridViewDataErrorContexts.Commit)

                    ' A sheet counts as active only inside the active workbook. If no row matches,
                    ' intct stays 0 and the first row becomes current.
                    If bk Is Globals.ThisAddIn.Application.ActiveWorkbook Then

                        If sh Is Globals.ThisAddIn.Application.ActiveSheet Then
                            'アクティブシートor印刷ビュー画面のシート確定
                            intct = intRowNo
                        End If
                    End If
                Next sh
                intbkCursor = intbkCursor + 1
            Next bk
        Finally

        End Try

        'アクティブシート確定している時アクティブセルセット
        If dgvSheets.RowCount > 0 Then
            ' Setting CurrentCell selects the active sheet's row and scrolls it into view.
            dgvSheets.CurrentCell = dgvSheets(0, intct)
        End If
    End Sub


    ''' <summary>
    ''' Header clicks arrive with index -1 and are ignored.
    ''' </summary>
    Private Sub dgvSheets_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgvSheets.CellMouseClick

        '列、行が負数の場合、抜ける
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then

            '選択行のワークブック格納用
            Dim bk As Excel.Workbook = CType(dgvSheets.Rows(e.RowIndex).Cells(1).Tag, Microsoft.Office.Interop.Excel.Workbook)
            '選択行のシート格納用
            Dim sh As Excel.Worksheet = CType(dgvSheets.Rows(e.RowIndex).Cells(0).Tag, Microsoft.Office.Interop.Excel.Worksheet)
            ' The workbook is activated before the sheet, so the sheet's window is in front. A
            ' book or sheet closed since the list was built makes the COM call throw, which shows
            ' the message instead.
            Try
                'シートをアクティブにする
                bk.Activate()
                sh.Activate()
            Catch ex As Exception
                MsgBox("ワークブック又はワークシートがありません。", MsgBoxStyle.Critical, "コメントセル選択")
            End Try
        End If
    End Sub

#Region "シートを上下左右に移動"
    ''' <summary>
    ''' Moves the current row up one place by inserting a copy above it and deleting the original.
    ''' With current row 3, the copy goes to 2 and the original shifts to 4, which is removed.
    ''' </summary>
    Private Sub tsbtnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnUp.Click
        If Not dgvSheets.CurrentRow Is Nothing Then
            Dim currentRow As Integer = dgvSheets.CurrentRow.Index

            If currentRow = 0 Then Exit Sub

            Dim newRow As New DataGridViewRow()
            SetRowCurrentToNew(newRow)
            dgvSheets.Rows.Insert(currentRow - 1, newRow)

            ' The copy becomes current before the original is removed, so the removal never
            ' deletes the current row.
            dgvSheets.CurrentCell = dgvSheets.Rows(currentRow - 1).Cells(0)
            dgvSheets.Rows.RemoveAt(currentRow + 1)
        End If
    End Sub

    ''' <summary>
    ''' Inserts a copy two places below and then removes the original, which ends the copy one place
    ''' lower. With 5 rows and current row 1, the copy goes in at 3 and lands at 2 after row 1 is
    ''' removed.
    ''' </summary>
    Private Sub tsbtnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnDown.Click

        If Not dgvSheets.CurrentCell Is Nothing Then
            Dim currentRow As Integer = dgvSheets.CurrentRow.Index
            'カレントセルが最終行の場合、抜ける
            If currentRow >= dgvSheets.RowCount - 1 Then Exit Sub

            Dim newRow As New DataGridViewRow()
            SetRowCurrentToNew(newRow)

            Dim intIndex As Integer = currentRow + 2
            ' When the current row is second to last, index RowCount is past the end, so the copy
            ' is appended instead of inserted.
            If intIndex > dgvSheets.RowCount - 1 Then
                dgvSheets.Rows.Add(newRow)
                dgvSheets.CurrentCell = dgvSheets.Rows(dgvSheets.RowCount - 1).Cells(0)
            Else
                dgvSheets.Rows.Insert(intIndex, newRow)
                dgvSheets.CurrentCell = dgvSheets.Rows(intIndex).Cells(0)
            End If
            dgvSheets.Rows.RemoveAt(currentRow)
        End If
    End Sub

    ''' <summary>
    ''' The copy goes to the top and the original, now shifted to currentRow+1, is removed. On row 0
    ''' this duplicates and deletes the row, leaving the order unchanged.
    ''' </summary>
    Private Sub tsbtnMostUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnMostUp.Click
        If Not dgvSheets.CurrentRow Is Nothing Then
            Dim currentRow As Integer = dgvSheets.CurrentRow.Index
            If currentRow = -1 Then Exit Sub

            Dim newRow As New DataGridViewRow()
            SetRowCurrentToNew(newRow)

            dgvSheets.Rows.Insert(0, newRow)
            dgvSheets.CurrentCell = dgvSheets.Rows(0).Cells(0)
            dgvSheets.Rows.RemoveAt(currentRow + 1)
        End If
    End Sub

    ''' <summary>
    ''' Appends a copy and removes the original; the rows below it shift up by one.
    ''' </summary>
    Private Sub tsbtnMostDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnMostDown.Click
        If Not dgvSheets.CurrentCell Is Nothing Then
            Dim currentRow As Integer = dgvSheets.CurrentRow.Index

            If currentRow >= dgvSheets.RowCount - 1 Then Exit Sub

            Dim newRow As New DataGridViewRow()
            SetRowCurrentToNew(newRow)
            dgvSheets.Rows.Add(newRow)
            dgvSheets.CurrentCell = dgvSheets.Rows(dgvSheets.RowCount - 1).Cells(0)
            dgvSheets.Rows.RemoveAt(currentRow)
        End If
    End Sub

    ''' <summary>
    ''' Copies the value, Tag and back colour of every column of the current row into the new row.
    ''' Reordering therefore changes only the grid and leaves the sheet order in Excel untouched.
    ''' </summary>
    Private Sub SetRowCurrentToNew(ByVal Row As DataGridViewRow)
        Row.CreateCells(dgvSheets)
        Dim intColLoop As Integer
        For intColLoop = 0 To dgvSheets.ColumnCount - 1
            Row.Cells(intColLoop).Value = dgvSheets.CurrentRow.Cells(intColLoop).Value
            Row.Cells(intColLoop).Tag = dgvSheets.CurrentRow.Cells(intColLoop).Tag
            Row.Cells(intColLoop).Style.BackColor = dgvSheets.CurrentRow.Cells(intColLoop).Style.BackColor
        Next
    End Sub

    ''' <summary>
    ''' Rebuilding discards any manual order and reassigns colours from workbook positions.
    ''' </summary>
    Private Sub tsbtnReNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnReNew.Click
        dgvSheets.Rows.Clear()
        BuildSheetList()
    End Sub
#End Region


    ''' <summary>
    ''' Client-area point where the left button was pressed, used as the drag anchor.
    ''' </summary>
    Private ptMouse As Point

    Private Sub frmSheetSelecter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            ptMouse = New Point(e.X, e.Y)
        End If
    End Sub

    Private Sub frmSheetSelecter_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            ' The form moves by the cursor's offset from the anchor. A press at (10,10) followed
            ' by a move to (15,12) shifts the form 5 right and 2 down, which brings the cursor
            ' back to the anchor.
            Me.Location = New Point((Me.Location.X + (e.X - ptMouse.X)), (Me.Location.Y + (e.Y - ptMouse.Y)))
        End If
    End Sub

    Private Sub pbxClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxClose.Click
        ' Close raises the Closed handler, which notifies the owner.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
