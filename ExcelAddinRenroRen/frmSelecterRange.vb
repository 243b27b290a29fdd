''' <summary>
''' Shows a borderless, draggable, resizable tool window that lists the names of the workbook active
''' at load time which refer to ranges, together with each range's sheet. The user can reorder the
''' rows, jump to a range by clicking its row, and delete the name itself from the workbook. Loading
''' fills the grid through BuildRangeNameList. Each row keeps its Excel Name object in its Tag, and
''' lblBook.Tag keeps the workbook, so the refresh, click and delete handlers all read these tags
''' back. The four move buttons copy the current row with SetRowCurrentToNew, insert the copy, move
''' the current cell to it and then remove the original. WndProc turns a 5-pixel band inside the
''' client edges into resize hit-test codes, and MouseDown and MouseMove share ptMouse to drag the
''' form.
''' </summary>
Public Class frmSelecterRange
    Const WS_EX_TOOLWINDOW As Integer = 128
    Const WS_EX_CLIENTEDGE As Integer = &H200
    Const WS_EX_WINDOWEDGE As Integer = &H100
    ''' <summary>
    ''' WM_NCHITTEST asks which part of the window lies under the cursor, and the HT codes below are
    ''' the answers WndProc can return to make Windows resize the form.
    ''' </summary>
    Const WM_NCHITTEST As Int32 = &H84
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

    ''' <summary>ウインドウサイズ変更時のカーソル位置保存変数</summary>
    Private ptMouse As Point
    ''' <summary>
    ''' タイトルバーの表示を行わないようにする
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim CP As CreateParams = MyBase.CreateParams
            ' The OR adds the tool-window style and keeps every extended style the base form
            ' already set.
            CP.ExStyle = CP.ExStyle Or WS_EX_TOOLWINDOW
            Return CP
        End Get
    End Property


    ''' <summary>
    ''' フォーム表示時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'フォームボーダーを見えなくする
        Me.Text = String.Empty
        ' With no text, no control box and no border the form has no title bar, so moving and
        ' resizing rely entirely on WndProc and the mouse handlers.
        Me.ControlBox = False
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ' ShowInTaskbar をTrueにすることでタイトルバーにフォームが表示される
        Me.ShowInTaskbar = True
    End Sub
    ''' <summary>
    ''' サイズ変更カーソルマウス位置検出用関数
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim FormLocation As Point
        Select Case m.Msg
            Case WM_NCHITTEST
                ' The hit-test lParam packs screen coordinates as signed 16-bit values, X in the
                ' low word and Y in the next. For example, &H00C80064 gives X=100 and Y=200.
                ' Reading them as Int16 keeps negative coordinates on monitors left of or above
                ' the primary one.
                Dim lParamBytes As Byte() = BitConverter.GetBytes(m.LParam.ToInt64())
                ' Converting to client coordinates lets the point be compared directly with
                ' ClientRectangle.
                FormLocation = Me.PointToClient(New System.Drawing.Point(BitConverter.ToInt16(lParamBytes, 0), BitConverter.ToInt16(lParamBytes, 2)))
                ' Only points inside the client rectangle, edges included, are reclassified, and
                ' every other point gets the default answer.
                If FormLocation.X <= Me.ClientRectangle.Right AndAlso _
                        FormLocation.X >= Me.ClientRectangle.Left AndAlso _
                        FormLocation.Y >= Me.ClientRectangle.Top AndAlso _
                        FormLocation.Y <= Me.ClientRectangle.Bottom Then
                    ' The corners are tested before the plain edges. With a 300x200 client area,
                    ' (2,198) has X<5 and Y>195, so it returns HTBOTTOMLEFT, while (2,100) returns
                    ' HTLEFT.
                    If FormLocation.X < Me.ClientRectangle.Left + 5 Then
                        If FormLocation.Y < Me.ClientRectangle.Top + 5 Then
                            m.Result = CType(HTTOPLEFT, System.IntPtr)
                            ' Exiting here skips MyBase.WndProc, so Windows receives the resize
                            ' code instead of the default result.
                            Exit Sub
                        ElseIf FormLocation.Y > Me.ClientRectangle.Bottom - 5 Then
                            m.Result = CType(HTBOTTOMLEFT, System.IntPtr)
                            Exit Sub
                        End If
                        m.Result = CType(HTLEFT, System.IntPtr)
                        Exit Sub
                    ElseIf FormLocation.X > Me.ClientRectangle.Right - 5 Then
                        If FormLocation.Y < Me.ClientRectangle.Top + 5 Then
                            m.Result = CType(HTTOPRIGHT, System.IntPtr)
                            Exit Sub
                        ElseIf FormLocation.Y > Me.ClientRectangle.Bottom - 5 Then
                            m.Result = CType(HTBOTTOMRIGHT, System.IntPtr)
                            Exit Sub
                        End If
                        m.Result = CType(HTRIGHT, System.IntPtr)
                        Exit Sub
                    Else
                        ' In the middle column only the top and bottom bands resize. The interior
                        ' falls through to the default handling, so mouse events still reach
                        ' MouseDown and MouseMove for dragging.
                        If FormLocation.Y < Me.ClientRectangle.Top + 5 Then
                            m.Result = CType(HTTOP, System.IntPtr)
                            Exit Sub
                        ElseIf FormLocation.Y > Me.ClientRectangle.Bottom - 5 Then
                            m.Result = CType(HTBOTTOM, System.IntPtr)
                            Exit Sub
                        End If
                    End If
                End If
        End Select
        ' Every other message, and every hit test outside the bands, gets the base form's
        ' processing.
        MyBase.WndProc(m)
    End Sub
    ''' <summary>
    ''' フォームウインドウの移動用処理（マウス押下時）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmSheetSelecter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' The bitwise test detects the left button even when other buttons are held at the same
        ' time.
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            ' The grab point is stored in client coordinates and MouseMove reads it later.
            ptMouse = New Point(e.X, e.Y)
        End If
    End Sub
    ''' <summary>
    ''' フォームウインドウの移動用処理（マウス移動時）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmSheetSelecter_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            ' e.X is measured from the form, so moving the form by the offset from the grab point
            ' keeps that point under the cursor. A grab at (10,10) followed by the mouse at
            ' (15,12) shifts the form by (5,2).
            Me.Location = New Point(Me.Location.X + e.X - ptMouse.X, Me.Location.Y + e.Y - ptMouse.Y)
        End If
    End Sub
    ''' <summary>
    ''' クローズ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pbxClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxClose.Click
        ' Cancel is the result a caller using ShowDialog receives.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmSheetSelecter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Column 0 holds the name and column 1 the sheet, and BuildRangeNameList and the click
        ' handler index cells by these positions.
        Me.dgvRanges.Columns.Add("Name", "名前")
        Me.dgvRanges.Columns.Add("Sheet", "シート")
        Me.dgvRanges.RowHeadersWidth = 25
        Me.lblBook.Text = Globals.ThisAddIn.Application.ActiveWorkbook.Name
        ' The workbook is kept so that refresh and clicks keep working against it even after the
        ' user switches to another workbook.
        Me.lblBook.Tag = Globals.ThisAddIn.Application.ActiveWorkbook
        BuildRangeNameList(Globals.ThisAddIn.Application.ActiveWorkbook)

        Call cAddinUtility.LocateCenter(Me)
    End Sub
    ''' <summary>
    ''' 上へ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbtnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnUp.Click
        Dim nCurrent, nTarget As Integer
        Dim drgrCurrentNew As DataGridViewRow
        If Me.dgvRanges.CurrentRow Is Nothing Then Return
        ' The copy goes one row up and the original, pushed down by the insert, is removed at
        ' nCurrent+1. With rows A,B,C and C current: A,C',B,C becomes A,C',B.
        nCurrent = Me.dgvRanges.CurrentRow.Index
        If nCurrent = 0 Then
            Return
        End If
        nTarget = nCurrent - 1
        drgrCurrentNew = New DataGridViewRow()
        SetRowCurrentToNew(drgrCurrentNew)
        Me.dgvRanges.Rows.Insert(nTarget, drgrCurrentNew) '現在行の 1行上に挿入
        ' The current cell moves to the copy before the removal, so the selection follows the
        ' moved row.
        Me.dgvRanges.CurrentCell = Me.dgvRanges.Rows(nTarget).Cells(0)
        Me.dgvRanges.Rows.RemoveAt(nCurrent + 1)
    End Sub
    ''' <summary>
    ''' 下へ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbtnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnDown.Click
        Dim nCurrent, nTarget As Integer
        Dim drgrCurrentNew As DataGridViewRow
        If Me.dgvRanges.CurrentCell Is Nothing Then Return
        nCurrent = Me.dgvRanges.CurrentRow.Index
        ' The last row has nowhere to go down, so nothing changes.
        If nCurrent >= Me.dgvRanges.RowCount - 1 Then
            ' 下へ移動はない
            Return
        End If
        drgrCurrentNew = New DataGridViewRow()
        SetRowCurrentToNew(drgrCurrentNew)
        ' Inserting at nCurrent+2 places the copy below the next row while the original stays at
        ' nCurrent. With A,B,C and A current: A,B,A',C becomes B,A',C.
        nTarget = nCurrent + 2
        ' When the current row is second to last, the target index passes the end and the copy is
        ' appended instead. With A,B,C and B current: A,B,C,B' becomes A,C,B'.
        If nTarget > (Me.dgvRanges.RowCount - 1) Then
            Me.dgvRanges.Rows.Add(drgrCurrentNew)
            Me.dgvRanges.CurrentCell = Me.dgvRanges.Rows(Me.dgvRanges.RowCount - 1).Cells(0)
        Else
            Me.dgvRanges.Rows.Insert(nTarget, drgrCurrentNew)
            Me.dgvRanges.CurrentCell = Me.dgvRanges.Rows(nTarget).Cells(0)
        End If
        ' 現在行を削除
        Me.dgvRanges.Rows.RemoveAt(nCurrent)
    End Sub
    ''' <summary>
    ''' 最上位へ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbtnMostUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnMostUp.Click
        Dim nCurrent As Integer
        Dim drgrCurrentNew As DataGridViewRow
        If Me.dgvRanges.CurrentRow Is Nothing Then Return
        nCurrent = Me.dgvRanges.CurrentRow.Index
        ' Row 0 is not excluded, so moving the top row copies it to the top and removes the
        ' original. With A,B,C and C current: C',A,B,C becomes C',A,B.
        If nCurrent = -1 Then
            Return
        End If
        drgrCurrentNew = New DataGridViewRow()
        SetRowCurrentToNew(drgrCurrentNew)
        Me.dgvRanges.Rows.Insert(0, drgrCurrentNew) '先頭に挿入
        Me.dgvRanges.CurrentCell = Me.dgvRanges.Rows(0).Cells(0)
        Me.dgvRanges.Rows.RemoveAt(nCurrent + 1)
    End Sub
    ''' <summary>
    ''' 最下位へ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbtnMostDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnMostDown.Click
        Dim nCurrent As Integer
        Dim drgrCurrentNew As DataGridViewRow
        If Me.dgvRanges.CurrentCell Is Nothing Then Return
        nCurrent = Me.dgvRanges.CurrentRow.Index
        If nCurrent >= Me.dgvRanges.RowCount - 1 Then
            ' 下へ移動はない
            Return
        End If
        drgrCurrentNew = New DataGridViewRow()
        SetRowCurrentToNew(drgrCurrentNew)
        ' Appending leaves every earlier index unchanged, so the original can still be removed at
        ' nCurrent.
        Me.dgvRanges.Rows.Add(drgrCurrentNew)
        Me.dgvRanges.CurrentCell = Me.dgvRanges.Rows(Me.dgvRanges.RowCount - 1).Cells(0)
        ' 現在行を削除
        Me.dgvRanges.Rows.RemoveAt(nCurrent)
    End Sub
    ''' <summary>
    ''' 現在行の複製
    ''' </summary>
    ''' <param name="Row"></param>
    ''' <remarks></remarks>
    Private Sub SetRowCurrentToNew(ByVal Row As DataGridViewRow)
        Dim i As Integer
        ' The row Tag carries the Excel Name, so copying it keeps clicks and deletion working on
        ' the moved row.
        Row.Tag = Me.dgvRanges.CurrentRow.Tag
        ' CreateCells builds one cell per grid column. Then value, tag and background color are
        ' copied cell by cell, and no other style setting is carried over.
        Row.CreateCells(Me.dgvRanges)
        For i = 0 To Me.dgvRanges.ColumnCount - 1
            Row.Cells(i).Value = Me.dgvRanges.CurrentRow.Cells(i).Value
            Row.Cells(i).Tag = Me.dgvRanges.CurrentRow.Cells(i).Tag
            Row.Cells(i).Style.BackColor = Me.dgvRanges.CurrentRow.Cells(i).Style.BackColor
        Next

    End Sub
    ''' <summary>
    ''' 更新
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbtnReNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnReNew.Click
        Dim wbActive As Microsoft.Office.Interop.Excel.Workbook
        ' If the stored workbook has been closed, the COM call inside the rebuild throws and the
        ' message is shown. A rebuild replaces the list, so any manual order or removed rows are
        ' lost.
        wbActive = Me.lblBook.Tag
        Try
            Me.BuildRangeNameList(wbActive)
        Catch ex As System.Exception
            MsgBox("ワークブックがありません。", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "コメントセル選択")
        End Try
    End Sub
    ''' <summary>
    ''' 範囲名一覧転記処理
    ''' </summary>
    ''' <param name="wbTarget"></param>
    ''' <remarks></remarks>
    Private Sub BuildRangeNameList(ByVal wbTarget As Microsoft.Office.Interop.Excel.Workbook)
        Dim itrh As IEnumerator
        Dim rNamed As Microsoft.Office.Interop.Excel.Name
        Dim rRef As Microsoft.Office.Interop.Excel.Range
        Dim drRanges As DataGridViewRow
        ' Clearing first makes every rebuild replace the list rather than append to it.
        Me.dgvRanges.Rows.Clear()

        itrh = wbTarget.Names.GetEnumerator
        Try
            While itrh.MoveNext
                rNamed = DirectCast(itrh.Current, Microsoft.Office.Interop.Excel.Name)
                Try
                    ' RefersToRange throws for names that do not refer to a range. The inner Catch
                    ' skips such a name without adding a row, so one of them does not stop the
                    ' listing.
                    rRef = rNamed.RefersToRange()
                    drRanges = New DataGridViewRow
                    drRanges.CreateCells(Me.dgvRanges)

                    drRanges.Cells(0).Value = rNamed.Name
                    drRanges.Cells(1).Value = rRef.Worksheet.Name
                    drRanges.Tag = rNamed
                    Me.dgvRanges.Rows.Add(drRanges)
                Catch ex As System.Exception

                End Try
            End While
        Finally
            ' The enumerator is disposed only if it supports IDisposable, even when the loop
            ' throws.
            If TypeOf itrh Is System.IDisposable Then
                TryCast(itrh, IDisposable).Dispose()
            End If
        End Try
    End Sub

    Private Sub dgvRange_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvRanges.CellMouseClick
        ' Header cells report index -1, so clicks on them are ignored.
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            Dim wbActive As Microsoft.Office.Interop.Excel.Workbook
            Dim rnmRange As Microsoft.Office.Interop.Excel.Name

            wbActive = Me.lblBook.Tag
            Try
                ' 今のワークブックをアクティブに
                wbActive.Activate()
            Catch ex As System.Exception
                MsgBox("ワークブックがありません。", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "コメントセル選択")
                Exit Sub
            End Try

            ' The sheet comes from the Name in the row Tag, while the selection below resolves the
            ' text in column 0.
            rnmRange = Me.dgvRanges.Rows(e.RowIndex).Tag
            Try
                ' A range can only be selected on the active sheet, so its sheet is activated
                ' first. If this fails, the user may drop the row.
                rnmRange.RefersToRange.Worksheet.Activate()
            Catch ex As System.Exception
                If MsgBox("範囲名がありません。" & vbNewLine & _
                    "範囲名をセレクターから除外しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "コメントセル選択") = MsgBoxResult.Yes Then
                    Me.dgvRanges.Rows.RemoveAt(e.RowIndex)
                End If
                Exit Sub
            End Try
            Try
                ' Application.Range resolves the name text in column 0, and Missing fills the
                ' optional second argument.
                Globals.ThisAddIn.Application.Range(Me.dgvRanges.Item(0, e.RowIndex).Value, System.Reflection.Missing.Value).Select()

            Catch ex As System.Exception
                If MsgBox("範囲名がありません。" & vbNewLine & _
                    "範囲名をセレクターから除外しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "コメントセル選択") = MsgBoxResult.Yes Then
                    Me.dgvRanges.Rows.RemoveAt(e.RowIndex)
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Mono's grid removes the selected rows for the Delete key without raising UserDeletedRow,
    ''' so their names are deleted here as the key arrives.
    ''' </summary>
    Private Sub dgvRanges_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvRanges.KeyDown
        ' Each selected row is passed to dgvRange_UserDeletedRow, and this happens only when the
        ' grid allows the user to delete rows.
        If e.KeyCode = Keys.Delete AndAlso Me.dgvRanges.AllowUserToDeleteRows Then
            For Each drRow As DataGridViewRow In Me.dgvRanges.SelectedRows
                dgvRange_UserDeletedRow(sender, New DataGridViewRowEventArgs(drRow))
            Next
        End If
    End Sub

    Private Sub dgvRange_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvRanges.UserDeletedRow
        ' Deleting the Name removes it from the workbook and not only from the list. Failures,
        ' such as a name already deleted, are ignored.
        Dim rnmName As Microsoft.Office.Interop.Excel.Name = e.Row.Tag
        Try
            rnmName.Delete()
        Catch ex As System.Exception

        End Try

    End Sub

End Class
