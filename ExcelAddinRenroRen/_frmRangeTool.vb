' A floating, borderless Excel tool window that stores one rectangular cell block as row and
' column corner numbers. Its buttons jump to that block or extend the selection toward it, move or
' copy it, insert rows and columns, fill the selection, change number formats and set where Enter
' moves. The stored block lives in m_MemoryRange: MemoryCurrentRange fills it from the current
' selection, the MemoryRange setter replaces it, and DisplayMemoryAddress runs after either so the
' two address labels stay in step. Each Excel action reads the live Selection or ActiveSheet at
' click time, so the stored coordinates apply to whatever sheet is active. Closing only hides the
' form, so the stored block and control states persist between showings, while WndProc and the
' mouse handlers let the borderless window be resized at its edges and dragged by its surface.
Option Explicit On

Imports System.Windows.Forms
Imports Microsoft.Office.Interop

Public Class _frmRangeTool

    Inherits Form

    ' ウインドウスタイル
    Const WS_EX_TOOLWINDOW As Integer = 128
    ''' <summary>
    ''' Extended window style bits; CreateParams applies the tool-window bit.
    ''' </summary>
    Const WS_EX_CLIENTEDGE As Integer = 512
    Const WS_EX_WINDOWEDGE As Integer = 256

    ' Window messages 
    Const WM_NCHITTEST As Integer = 132

    ' Hit test values
    Const HTERROR As Integer = (-2)
    ''' <summary>
    ''' Hit-test codes that Windows expects back from WM_NCHITTEST. WndProc answers with the edge
    ''' and corner codes so the borderless form can still be resized by the mouse.
    ''' </summary>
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

    ''' <summary>
    ''' Set by this field initializer when the form is constructed and set again in the Load
    ''' handler. DisplayMemoryAddress reads ActiveSheet through it, while most click handlers go to
    ''' Globals.ThisAddIn.Application directly.
    ''' </summary>
    Private m_Application As Excel.Application = Globals.ThisAddIn.Application
    ''' <summary>
    ''' Stored block as four one-based row and column numbers for the top-left and bottom-right
    ''' corners. Every memory-based handler reads it; MemoryCurrentRange and the MemoryRange setter
    ''' write it.
    ''' </summary>
    Private m_MemoryRange As RangeMatrix

    ''' <summary>
    ''' フォームの標準のボーダーとタイトルバーを表示せず、メニューやツールバーに表示されない形にする
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get

            ' Starts from the base form's parameters so the normal styles are kept and only the
            ' tool-window bit is ORed in. The property is read whenever the window handle is
            ' created.
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ExStyle = (cp.ExStyle Or WS_EX_TOOLWINDOW)

            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Strips the title text, control box and border when the form loads. frmShortCuts_Load handles
    ''' the same Load event and sets up the Excel-related state.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Text = String.Empty
        Me.ControlBox = False
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.ShowInTaskbar = True
    End Sub

    ''' <summary>
    ''' ボーダー部分でないとフォームのリサイズができないよう設定
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)

        ' Only WM_NCHITTEST is intercepted. Any other message, and any hit outside the edge bands,
        ' falls through to the base handler below.
        Select Case m.Msg
            Case WM_NCHITTEST
                ' The cursor's screen position is packed into LParam, with X in the low 16 bits
                ' and Y in the next 16. Reading each half as a signed Int16 keeps negative
                ' coordinates on monitors left of or above the primary one, e.g. X = -300 stays
                ' -300 instead of becoming a large positive number.
                Dim lParamBytes As Byte() = BitConverter.GetBytes(m.LParam.ToInt64())
                ' Converted to client coordinates so the 5-pixel bands below are measured from the
                ' form's own client area, whose Left and Top are 0.
                Dim p As Point = PointToClient(New Point(BitConverter.ToInt16(lParamBytes, 0), BitConverter.ToInt16(lParamBytes, 2)))
                'フォームの内側の時
                If p.X <= ClientRectangle.Right AndAlso p.X >= ClientRectangle.Left AndAlso p.Y >= ClientRectangle.Top AndAlso p.Y <= ClientRectangle.Bottom Then
                    'ボーダーのサイズや厚さは環境によって違うため、以下の辺りは適当に設定して下さい。
                    '左上
                    If p.X < ClientRectangle.Left + 5 AndAlso p.Y < ClientRectangle.Top + 5 Then
                        ' Corners are tested before the plain edges. A point in both the left band
                        ' and the top band, e.g. (2, 3) on a 200 by 100 client, therefore becomes
                        ' the top-left diagonal grip rather than just the left edge.
                        m.Result = CType(HTTOPLEFT, IntPtr)
                        Return
                    End If

                    '左下
                    If p.X < ClientRectangle.Left + 5 AndAlso p.Y > ClientRectangle.Bottom - 5 Then
                        m.Result = CType(HTBOTTOMLEFT, IntPtr)
                        Return
                    End If

                    '左ボーダー
                    If p.X < ClientRectangle.Left + 5 Then
                        ' Left edge: any X under Left + 5, e.g. (2, 50), once both left corners
                        ' are ruled out. The left band is checked before the right, so on a client
                        ' narrower than 10 pixels the left code wins.
                        m.Result = CType(HTLEFT, IntPtr)
                        Return
                    End If

                    '右上
                    If p.X > ClientRectangle.Right - 5 AndAlso p.Y < ClientRectangle.Top + 5 Then
                        m.Result = CType(HTTOPRIGHT, IntPtr)
                        Return
                    End If

                    '右下
                    If p.X > ClientRectangle.Right - 5 AndAlso p.Y > ClientRectangle.Bottom - 5 Then
                        ' E.g. on a 200 by 100 client, (198, 98) is past Right - 5 = 195 across
                        ' and past Bottom - 5 = 95 down, so it gets the bottom-right grip.
                        m.Result = CType(HTBOTTOMRIGHT, IntPtr)
                        Return
                    End If

                    '右ボーダー
                    If p.X > ClientRectangle.Right - 5 Then
                        m.Result = CType(HTRIGHT, IntPtr)
                        Return
                    End If

                    '上ボーダー
                    If p.Y < ClientRectangle.Top + 5 Then
                        ' The top and bottom edges come last, after both side bands, so only
                        ' points in the middle span of X reach these two checks.
                        m.Result = CType(HTTOP, IntPtr)
                        Return
                    End If

                    '下ボーダー
                    If p.Y > ClientRectangle.Bottom - 5 Then
                        m.Result = CType(HTBOTTOM, IntPtr)
                        Return
                    End If

                End If
        End Select

        ' Messages not answered above, including WM_NCHITTEST in the interior, get the default
        ' handling, so the interior stays a normal client area that receives mouse events.
        MyBase.WndProc(m)
    End Sub

    '// メモリ範囲設定
    Public Property MemoryRange() As RangeMatrix
        Get
            Return m_MemoryRange
        End Get
        Set(ByVal value As RangeMatrix)
            ' Replacing the stored block also refreshes the two address labels.
            ' DisplayMemoryAddress reads the new corners from the field, so the assignment has to
            ' come first.
            m_MemoryRange = value
            DisplayMemoryAddress()
        End Set
    End Property

    Private Sub frmRangeTool_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling the close and hiding keeps this instance and its stored block alive so it can
        ' be shown again. This also covers the Close call in pbxClose_Click.
        e.Cancel = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Runs on Load alongside Form1_Load. It re-reads the Excel application, picks the same-value
    ''' radio button as the default fill mode, shows the stored block's addresses and keeps the
    ''' window above others.
    ''' </summary>
    Private Sub frmShortCuts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Excelアプリケーションオブジェクト取得
        m_Application = Globals.ThisAddIn.Application

        ' 初期選択
        rbtnSameValueInput.Select()
        ' Shows whatever corners m_MemoryRange holds when the form first loads.
        DisplayMemoryAddress()

        Me.TopMost = True

    End Sub

    Private Sub frmRangeTool_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        ' Moves keyboard focus to the form whenever the pointer enters its own surface.
        Me.Focus()
    End Sub

    '// ラベルにメモリアドレス表示
    Private Sub DisplayMemoryAddress()
        ' アクティブシート取得
        Dim worksheet As Excel.Worksheet = m_Application.ActiveSheet

        ' 左上ラベル設定
        Dim Cell As Excel.Range = worksheet.Cells(m_MemoryRange.nLeftTopRow, m_MemoryRange.nLeftTopColumn)
        ' Address(False, False) yields a relative A1 reference without dollar signs, e.g. row 3,
        ' column 2 gives "B3". Cells are looked up on the active sheet, since the stored block
        ' keeps no sheet of its own.
        lblAddressLeftTop.Text = Cell.Address(False, False)

        ' 右下ラベル設定
        Cell = worksheet.Cells(m_MemoryRange.nRightBottomRow, m_MemoryRange.nRightBottomColumn)
        lblAddressRightBottom.Text = Cell.Address(False, False)
    End Sub

    'enterの後処理設定
    Private Sub pbxAfterEnterDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxAfterEnterDown.Click
        ' MoveAfterReturn and its direction are Excel application settings, so each of these four
        ' handlers changes how Enter behaves in every open workbook, not just the current
        ' selection.
        m_Application.MoveAfterReturn = True
        m_Application.MoveAfterReturnDirection = Excel.XlDirection.xlDown
    End Sub
    Private Sub pbxAfterEnterRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxAfterEnterRight.Click
        m_Application.MoveAfterReturn = True
        m_Application.MoveAfterReturnDirection = Excel.XlDirection.xlToRight
    End Sub
    Private Sub pbxAfterEnterUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxAfterEnterUp.Click
        m_Application.MoveAfterReturn = True
        m_Application.MoveAfterReturnDirection = Excel.XlDirection.xlUp
    End Sub
    Private Sub pbxAfterEnterLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxAfterEnterLeft.Click
        m_Application.MoveAfterReturn = True
        m_Application.MoveAfterReturnDirection = Excel.XlDirection.xlToLeft
    End Sub

    '同じ値入力
    Private Sub lblAreaInputSameValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAreaInputSameValue4.Click, lblAreaInputSameValue3.Click, lblAreaInputSameValue2.Click, lblAreaInputSameValue1.Click
        ' 選択領域作成
        Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection
        ' Top-left cell of the selection. It is exempt from the overwrite check below and is the
        ' source value in copy mode.
        Dim leftTopRange As Excel.Range = selectRange.Item(1, 1)

        Dim nRow As Integer
        Dim nColumn As Integer
        Dim writeCell As Excel.Range

        ' Set once a filled cell has been confirmed, so the outer loop also stops and the user is
        ' asked at most once per click.
        Dim bFlgValueCell As Boolean = False
        ' Item(row, column) is relative to the selection's top-left, so the scan walks the
        ' selection row by row. E.g. a 2 by 3 selection checks five cells after skipping (1, 1).
        For nRow = 1 To selectRange.Rows.Count Step 1
            For nColumn = 1 To selectRange.Columns.Count Step 1
                writeCell = selectRange.Item(nRow, nColumn)
                If Not (nRow = 1 AndAlso nColumn = 1) Then
                    ' A Nothing Value2 means an empty cell. The first non-empty cell triggers the
                    ' prompt, and choosing Cancel returns before any cell is written.
                    If Not (writeCell.Value2 Is Nothing) Then
                        '値のあるセルが範囲選択ないに含まれている
                        ' 確認ボックス
                        If MsgBox("値のあるセルが含まれています。" & vbNewLine & "上書きしますか？", MsgBoxStyle.Question + vbOKCancel, "同一値入力") = vbCancel Then
                            Exit Sub
                        End If
                        bFlgValueCell = True
                        Exit For
                    End If
                End If
            Next
            If bFlgValueCell Then Exit For
        Next

        ' Assigning one value to a multi-cell range's Value2 writes it into every cell, the
        ' top-left included. In the other mode, the top-left cell's own value is spread across the
        ' whole selection.
        If rbtnSameValueInput.Checked Then
            'テキストボックスに入力された値
            If txbCellValue.Text.Length = 0 Then
                ' An empty text box clears the whole selection rather than writing an empty string
                ' into it.
                selectRange.Value2 = Nothing
            Else
                selectRange.Value2 = txbCellValue.Text
            End If
        Else
            '左上のセルの値
            selectRange.Value2 = leftTopRange.Value2
        End If
    End Sub
    '挿入
    Private Sub lblAreaInsertRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAreaInsertRow.Click
        Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection
        Dim nCounter As Integer

        ' Each Insert adds as many whole rows as the selection spans, pushing existing rows down.
        ' The total is that height times the spinner value, e.g. a 2-row selection and a value of
        ' 3 inserts 6 rows; a value of 0 inserts nothing.
        For nCounter = 1 To Convert.ToInt32(nudInsertNumber.Value)
            selectRange.EntireRow.Insert(Reflection.Missing.Value, Reflection.Missing.Value)
        Next
    End Sub
    Private Sub lblAreaInsertColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAreaInsertColumn.Click
        Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection
        Dim nCounter As Integer

        For nCounter = 1 To Convert.ToInt32(nudInsertNumber.Value)
            ' Column counterpart of the row insert: e.g. a 3-column selection with a value of 2
            ' inserts 6 whole columns and pushes existing columns right.
            selectRange.EntireColumn.Insert(Reflection.Missing.Value, Reflection.Missing.Value)
        Next
    End Sub
    Private Sub btnInsertNumberTo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertNumberTo1.Click
        ' Resets the insert count used by both insert handlers to 1.
        nudInsertNumber.Value = 1
    End Sub


    '複写行挿入
    Private Sub lblAreaCopyInsertRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAreaCopyInsertRow.Click
        Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection

        '挿入する行位置
        Dim insertPosition As Excel.Range = selectRange.Item(selectRange.Rows.Count, 1).Offset(1, 0)

        Dim nCounter As Integer
        ' Inserts one row per selected row at the cell just below the selection, leaving that many
        ' blank rows directly under it. E.g. for A2:C4, rows 5 to 7 become blank and the old row 5
        ' moves to row 8.
        For nCounter = 1 To selectRange.Rows.Count Step 1
            insertPosition.EntireRow.Insert(Reflection.Missing.Value, Reflection.Missing.Value)
        Next

        'コピー貼付
        selectRange.Copy(Reflection.Missing.Value)
        ' Offsetting by the selection's height lands exactly on the blank rows, so xlPasteAll
        ' fills them with values and formats alike, e.g. A2:C4 pastes into A5:C7. The source block
        ' is reselected afterwards.
        insertPosition = selectRange.Offset(selectRange.Rows.Count, 0)
        insertPosition.PasteSpecial(Excel.XlPasteType.xlPasteAll, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone, Reflection.Missing.Value, Reflection.Missing.Value)

        'コピー元の元に選択範囲を変更
        selectRange.Select()

    End Sub

    '複写列挿入
    Private Sub lblAreaCopyInsertColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAreaCopyInsertColumn.Click
        Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection

        '挿入する列位置
        Dim insertPosition As Excel.Range = selectRange.Item(1, selectRange.Columns.Count).Offset(0, 1)

        Dim nCounter As Integer
        ' Same as the row version turned sideways: for B1:C5, two blank columns are inserted at D.
        ' The copy then lands in D1:E5, offset by the selection's width, and B1:C5 is reselected.
        For nCounter = 1 To selectRange.Columns.Count Step 1
            insertPosition.EntireColumn.Insert(Reflection.Missing.Value, Reflection.Missing.Value)
        Next

        'コピー貼付
        selectRange.Copy(Reflection.Missing.Value)
        insertPosition = selectRange.Offset(0, selectRange.Columns.Count)
        insertPosition.PasteSpecial(Excel.XlPasteType.xlPasteAll, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone, Reflection.Missing.Value, Reflection.Missing.Value)

        'コピー元の元に選択範囲を変更
        selectRange.Select()
    End Sub

    ''' <summary>
    ''' Moves to the cell just below the selection's bottom-left corner, e.g. from B2:D5 to B6. With
    ''' the same selection, the next three handlers move to D6, E5 and E2.
    ''' </summary>
    Private Sub lblCellGotAreaLeftBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCellGotAreaLeftBottom.Click
        Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection
        selectRange.Item(selectRange.Rows.Count, 1).Offset(1, 0).Select()
    End Sub

    Private Sub lblCellGotAreaRightBottomColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCellGotAreaRightBottomColumn.Click
        Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection
        selectRange.Item(selectRange.Rows.Count, selectRange.Columns.Count).Offset(1, 0).Select()
    End Sub

    Private Sub lblCellGotAreaRightBottomRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCellGotAreaRightBottomRow.Click
        Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection
        selectRange.Item(selectRange.Rows.Count, selectRange.Columns.Count).Offset(0, 1).Select()
    End Sub

    Private Sub lblCellGotAreaRightTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCellGotAreaRightTop.Click
        Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection
        selectRange.Item(1, selectRange.Columns.Count).Offset(0, 1).Select()
    End Sub

    Private Sub pbxCellMemoryCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxCellMemoryCurrent.Click
        Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection
        'Shiftが押されているか調べる
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            ' With Shift held, the selection first grows to CurrentRegion, the block of filled
            ' cells bounded by empty rows and columns. That grown block is what gets stored.
            selectRange = selectRange.CurrentRegion
            selectRange.Select()
        End If
        MemoryCurrentRange()
    End Sub

    '現在のセルをメモリ範囲に記録
    Private Sub MemoryCurrentRange()
        '選択領域作成
        Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection
        ' Corners come from the first and last cells of the selection, e.g. B2:D5 stores (2, 2)
        ' and (5, 4). Rows.Count and Columns.Count describe the first area, so with several areas
        ' only that one is recorded.
        Dim selectRangeLeftTop As Excel.Range = selectRange.Item(1, 1)
        '左上座標
        m_MemoryRange.nLeftTopRow = selectRangeLeftTop.Row
        m_MemoryRange.nLeftTopColumn = selectRangeLeftTop.Column
        '右下座標
        selectRangeLeftTop = selectRange.Item(selectRange.Rows.Count, selectRange.Columns.Count)
        m_MemoryRange.nRightBottomRow = selectRangeLeftTop.Row
        m_MemoryRange.nRightBottomColumn = selectRangeLeftTop.Column

        ' The labels are refreshed only after all four fields are written, so they always show a
        ' matching pair.
        DisplayMemoryAddress()
    End Sub

    Private Sub lblCellArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCellArea.Click
        ' Selects the stored block on whichever sheet is currently active.
        MemoryAreaToRange().Select()
    End Sub

    Private Function MemoryAreaToRange() As Excel.Range
        ' アクティブシート取得
        Dim worksheet As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet

        Dim SelectAreaLeftTop As Excel.Range = worksheet.Cells(m_MemoryRange.nLeftTopRow, m_MemoryRange.nLeftTopColumn)
        Dim SelectAreaRightBottom As Excel.Range = worksheet.Cells(m_MemoryRange.nRightBottomRow, m_MemoryRange.nRightBottomColumn)

        ' Range with two corner cells covers the rectangle between them, whatever order the two
        ' cells are given in.
        Return worksheet.Range(SelectAreaLeftTop, SelectAreaRightBottom)
    End Function

    ''' <summary>
    ''' Without Shift this selects the stored bottom-right cell. With Shift it selects the rectangle
    ''' between the current anchor cell and that corner; the next three handlers repeat this pattern
    ''' for the other three stored corners.
    ''' </summary>
    Private Sub lblCellAreaRightBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCellAreaRightBottom.Click
        ' アクティブシート取得
        Dim worksheet As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            ' The anchor is the first cell of the first area, so any multi-cell or multi-area
            ' selection is reduced to one fixed cell.
            Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection.Areas(1).Cells(1)
            ' When the anchor already is the corner, nothing is selected and the form stays
            ' visible.
            If Not (selectRange.Row = m_MemoryRange.nRightBottomRow AndAlso selectRange.Column = m_MemoryRange.nRightBottomColumn) Then

                Dim SelectAreaLeftTop As Excel.Range
                Dim SelectAreaRightBottom As Excel.Range
                ' The four branches pair anchor and corner differently, but Range spans the same
                ' rectangle in each case. E.g. anchor B2 and corner D5 give Range(D5, B2), which
                ' is B2:D5; anchor F2 gives Range(F5, D2), which is D2:F5.
                If selectRange.Row < m_MemoryRange.nRightBottomRow Then
                    If selectRange.Column < m_MemoryRange.nRightBottomColumn Then
                        SelectAreaLeftTop = selectRange.Offset(m_MemoryRange.nRightBottomRow - selectRange.Row, m_MemoryRange.nRightBottomColumn - selectRange.Column)
                        SelectAreaRightBottom = selectRange
                    Else
                        SelectAreaLeftTop = selectRange.Offset(m_MemoryRange.nRightBottomRow - selectRange.Row, 0)
                        SelectAreaRightBottom = selectRange.Offset(0, m_MemoryRange.nRightBottomColumn - selectRange.Column)
                    End If
                Else
                    If selectRange.Column < (m_MemoryRange.nRightBottomColumn) Then
                        SelectAreaLeftTop = selectRange.Offset(0, m_MemoryRange.nRightBottomColumn - selectRange.Column)
                        SelectAreaRightBottom = selectRange.Offset(m_MemoryRange.nRightBottomRow - selectRange.Row, 0)
                    Else
                        SelectAreaLeftTop = selectRange
                        SelectAreaRightBottom = selectRange.Offset(m_MemoryRange.nRightBottomRow - selectRange.Row, m_MemoryRange.nRightBottomColumn - selectRange.Column)
                    End If
                End If

                worksheet.Range(SelectAreaLeftTop, SelectAreaRightBottom).Select()
                ' Unless the keep-open box is ticked, the form hides after a Shift selection. The
                ' plain jump in the Else branch never hides it.
                If ckbxAfterRangeSlectNotClose.Checked = False Then
                    Me.Hide()
                End If
            End If
        Else
            worksheet.Cells(m_MemoryRange.nRightBottomRow, m_MemoryRange.nRightBottomColumn).Select()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern using the stored top-right corner, with the row from nLeftTopRow and the column
    ''' from nRightBottomColumn; e.g. stored B2:D5 targets D2.
    ''' </summary>
    Private Sub lblCellAreaRightTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCellAreaRightTop.Click
        ' アクティブシート取得
        Dim worksheet As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection.Areas(1).Cells(1)
            If Not (selectRange.Row = m_MemoryRange.nLeftTopRow And selectRange.Column = m_MemoryRange.nRightBottomColumn) Then

                Dim SelectAreaLeftTop As Excel.Range
                Dim SelectAreaRightBottom As Excel.Range
                ' E.g. anchor F7 with corner D2 takes the last branch: F7.Offset(-5, -2) is D2,
                ' giving D2:F7.
                If selectRange.Row < m_MemoryRange.nLeftTopRow Then
                    If selectRange.Column < m_MemoryRange.nRightBottomColumn Then
                        SelectAreaLeftTop = selectRange
                        SelectAreaRightBottom = selectRange.Offset(m_MemoryRange.nLeftTopRow - selectRange.Row, m_MemoryRange.nRightBottomColumn - selectRange.Column)
                    Else
                        SelectAreaLeftTop = selectRange.Offset(m_MemoryRange.nLeftTopRow - selectRange.Row, 0)
                        SelectAreaRightBottom = selectRange.Offset(0, m_MemoryRange.nRightBottomColumn - selectRange.Column)
                    End If
                Else
                    If selectRange.Column < (m_MemoryRange.nRightBottomColumn) Then
                        SelectAreaLeftTop = selectRange.Offset(0, m_MemoryRange.nRightBottomColumn - selectRange.Column)
                        SelectAreaRightBottom = selectRange.Offset(m_MemoryRange.nLeftTopRow - selectRange.Row, 0)
                    Else
                        SelectAreaLeftTop = selectRange.Offset(m_MemoryRange.nLeftTopRow - selectRange.Row, m_MemoryRange.nRightBottomColumn - selectRange.Column)
                        SelectAreaRightBottom = selectRange
                    End If
                End If

                worksheet.Range(SelectAreaLeftTop, SelectAreaRightBottom).Select()
                If ckbxAfterRangeSlectNotClose.Checked = False Then
                    Me.Hide()
                End If
            End If
        Else
            worksheet.Cells(m_MemoryRange.nLeftTopRow, m_MemoryRange.nRightBottomColumn).Select()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern using the stored top-left corner itself.
    ''' </summary>
    Private Sub lblCellAreaLeftTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCellAreaLeftTop.Click
        ' アクティブシート取得
        Dim worksheet As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection.Areas(1).Cells(1)
            If Not (selectRange.Row = m_MemoryRange.nLeftTopRow AndAlso selectRange.Column = m_MemoryRange.nLeftTopColumn) Then

                Dim SelectAreaLeftTop As Excel.Range
                Dim SelectAreaRightBottom As Excel.Range
                If selectRange.Row < m_MemoryRange.nLeftTopRow Then
                    If selectRange.Column < m_MemoryRange.nLeftTopColumn Then
                        ' E.g. anchor A1 with stored corner B2: A1.Offset(1, 1) is B2, so
                        ' Range(B2, A1) selects A1:B2.
                        SelectAreaLeftTop = selectRange.Offset(m_MemoryRange.nLeftTopRow - selectRange.Row, m_MemoryRange.nLeftTopColumn - selectRange.Column)
                        SelectAreaRightBottom = selectRange
                    Else
                        SelectAreaLeftTop = selectRange.Offset(m_MemoryRange.nLeftTopRow - selectRange.Row, 0)
                        SelectAreaRightBottom = selectRange.Offset(0, m_MemoryRange.nLeftTopColumn - selectRange.Column)
                    End If
                Else
                    If selectRange.Column < (m_MemoryRange.nLeftTopColumn) Then
                        SelectAreaLeftTop = selectRange.Offset(0, m_MemoryRange.nLeftTopColumn - selectRange.Column)
                        SelectAreaRightBottom = selectRange.Offset(m_MemoryRange.nLeftTopRow - selectRange.Row, 0)
                    Else
                        SelectAreaLeftTop = selectRange
                        SelectAreaRightBottom = selectRange.Offset(m_MemoryRange.nLeftTopRow - selectRange.Row, m_MemoryRange.nLeftTopColumn - selectRange.Column)
                    End If
                End If

                worksheet.Range(SelectAreaLeftTop, SelectAreaRightBottom).Select()
                If ckbxAfterRangeSlectNotClose.Checked = False Then
                    Me.Hide()
                End If
            End If
        Else
            worksheet.Cells(m_MemoryRange.nLeftTopRow, m_MemoryRange.nLeftTopColumn).Select()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern using the stored bottom-left corner, with the row from nRightBottomRow and the
    ''' column from nLeftTopColumn; e.g. B5 for stored B2:D5.
    ''' </summary>
    Private Sub lblCellAreaLeftBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCellAreaLeftBottom.Click
        ' アクティブシート取得
        Dim worksheet As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection.Areas(1).Cells(1)
            If Not (selectRange.Row = m_MemoryRange.nRightBottomRow AndAlso selectRange.Column = m_MemoryRange.nLeftTopColumn) Then

                Dim SelectAreaLeftTop As Excel.Range
                Dim SelectAreaRightBottom As Excel.Range
                If selectRange.Row < m_MemoryRange.nRightBottomRow Then
                    If selectRange.Column < m_MemoryRange.nLeftTopColumn Then
                        SelectAreaLeftTop = selectRange.Offset(m_MemoryRange.nRightBottomRow - selectRange.Row, m_MemoryRange.nLeftTopColumn - selectRange.Column)
                        SelectAreaRightBottom = selectRange
                    Else
                        SelectAreaLeftTop = selectRange.Offset(m_MemoryRange.nRightBottomRow - selectRange.Row, 0)
                        SelectAreaRightBottom = selectRange.Offset(0, m_MemoryRange.nLeftTopColumn - selectRange.Column)
                    End If
                Else
                    If selectRange.Column < (m_MemoryRange.nLeftTopColumn) Then
                        SelectAreaLeftTop = selectRange.Offset(0, m_MemoryRange.nLeftTopColumn - selectRange.Column)
                        SelectAreaRightBottom = selectRange.Offset(m_MemoryRange.nRightBottomRow - selectRange.Row, 0)
                    Else
                        SelectAreaLeftTop = selectRange
                        SelectAreaRightBottom = selectRange.Offset(m_MemoryRange.nRightBottomRow - selectRange.Row, m_MemoryRange.nLeftTopColumn - selectRange.Column)
                    End If
                End If
                worksheet.Range(SelectAreaLeftTop, SelectAreaRightBottom).Select()
                If ckbxAfterRangeSlectNotClose.Checked = False Then
                    Me.Hide()
                End If
            End If
        Else
            worksheet.Cells(m_MemoryRange.nRightBottomRow, m_MemoryRange.nLeftTopColumn).Select()
        End If
    End Sub


    ''' <summary>
    ''' Works on rows only: the anchor keeps its column and is moved to, or extended to, the stored
    ''' bottom row.
    ''' </summary>
    Private Sub lblCellAreaBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCellAreaBottom.Click
        ' アクティブシート取得
        Dim worksheet As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim selectionRange As Excel.Range = Globals.ThisAddIn.Application.Selection
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            Dim selectRange As Excel.Range = selectionRange.Areas(1).Cells(1)
            If Not (selectRange.Row = m_MemoryRange.nRightBottomRow) Then
                Dim SelectAreaLeftTop As Excel.Range
                Dim SelectAreaRightBottom As Excel.Range
                ' E.g. with bottom row 10, anchor C3 extends down to C3:C10. Anchor C12 takes the
                ' other branch: C12.Offset(-2, 0) is C10, giving C10:C12.
                If selectRange.Row < m_MemoryRange.nRightBottomRow Then
                    SelectAreaLeftTop = selectRange
                    SelectAreaRightBottom = SelectAreaLeftTop.Offset(m_MemoryRange.nRightBottomRow - selectRange.Row, 0)
                Else
                    SelectAreaLeftTop = selectRange.Offset(m_MemoryRange.nRightBottomRow - selectRange.Row, 0)
                    SelectAreaRightBottom = selectRange
                End If
                worksheet.Range(SelectAreaLeftTop, SelectAreaRightBottom).Select()
                If ckbxAfterRangeSlectNotClose.Checked = False Then
                    Me.Hide()
                End If
            End If
        Else
            Dim selectRange As Excel.Range = selectionRange.Areas(1).Cells(1)
            ' Without Shift the anchor cell itself moves vertically. When it already sits on that
            ' row nothing happens, and the form never hides on this path.
            If Not (selectRange.Row = m_MemoryRange.nRightBottomRow) Then
                selectRange.Offset(m_MemoryRange.nRightBottomRow - selectRange.Row, 0).Select()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Row counterpart aimed at the stored top row. E.g. anchor C7 with top row 2 selects C2:C7
    ''' under Shift, or moves to C2 without it.
    ''' </summary>
    Private Sub lblCellAreaTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCellAreaTop.Click
        ' アクティブシート取得
        Dim worksheet As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim selectionRange As Excel.Range = Globals.ThisAddIn.Application.Selection
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            Dim selectRange As Excel.Range = selectionRange.Areas(1).Cells(1)
            If Not (selectRange.Row = m_MemoryRange.nLeftTopRow) Then
                Dim SelectAreaLeftTop As Excel.Range
                Dim SelectAreaRightBottom As Excel.Range
                If selectRange.Row < m_MemoryRange.nLeftTopRow Then
                    SelectAreaLeftTop = selectRange.Offset(m_MemoryRange.nLeftTopRow - selectRange.Row, 0)
                    SelectAreaRightBottom = selectRange
                Else
                    SelectAreaLeftTop = selectRange
                    SelectAreaRightBottom = selectRange.Offset(m_MemoryRange.nLeftTopRow - selectRange.Row, 0)
                End If
                worksheet.Range(SelectAreaLeftTop, SelectAreaRightBottom).Select()
                If ckbxAfterRangeSlectNotClose.Checked = False Then
                    Me.Hide()
                End If
            End If
        Else
            Dim selectRange As Excel.Range = selectionRange.Areas(1).Cells(1)
            If Not (selectRange.Row = m_MemoryRange.nLeftTopRow) Then
                selectRange.Offset(m_MemoryRange.nLeftTopRow - selectRange.Row, 0).Select()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Column counterpart aimed at the stored right column. E.g. anchor B4 with right column 6
    ''' selects B4:F4 under Shift, or moves to F4 without it.
    ''' </summary>
    Private Sub lblCellAreaRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCellAreaRight.Click
        ' アクティブシート取得
        Dim worksheet As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim selectionRange As Excel.Range = Globals.ThisAddIn.Application.Selection
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            Dim selectRange As Excel.Range = selectionRange.Areas(1).Cells(1)
            If Not (selectRange.Column = m_MemoryRange.nRightBottomColumn) Then
                Dim SelectAreaLeftTop As Excel.Range
                Dim SelectAreaRightBottom As Excel.Range
                If selectRange.Column < m_MemoryRange.nRightBottomColumn Then
                    SelectAreaLeftTop = selectRange
                    SelectAreaRightBottom = selectRange.Offset(0, m_MemoryRange.nRightBottomColumn - selectRange.Column)
                Else
                    SelectAreaLeftTop = selectRange.Offset(0, m_MemoryRange.nRightBottomColumn - selectRange.Column)
                    SelectAreaRightBottom = selectRange
                End If
                worksheet.Range(SelectAreaLeftTop, SelectAreaRightBottom).Select()
                If ckbxAfterRangeSlectNotClose.Checked = False Then
                    Me.Hide()
                End If
            End If
        Else
            ' The non-Shift path starts from the selection's first cell and only changes its
            ' column.
            Dim selectRange As Excel.Range = selectionRange.Item(1)
            If Not (selectRange.Column = m_MemoryRange.nRightBottomColumn) Then
                selectRange.Offset(0, m_MemoryRange.nRightBottomColumn - selectRange.Column).Select()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Column counterpart aimed at the stored left column. E.g. anchor F4 with left column 2
    ''' selects B4:F4 under Shift, or moves to B4 without it.
    ''' </summary>
    Private Sub lblCellAreaLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCellAreaLeft.Click
        ' アクティブシート取得
        Dim worksheet As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim selectionRange As Excel.Range = Globals.ThisAddIn.Application.Selection
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            Dim selectRange As Excel.Range = selectionRange.Areas(1).Cells(1)
            If Not (selectRange.Column = m_MemoryRange.nLeftTopColumn) Then
                Dim SelectAreaLeftTop As Excel.Range
                Dim SelectAreaRightBottom As Excel.Range
                If selectRange.Column < m_MemoryRange.nLeftTopColumn Then
                    SelectAreaLeftTop = selectRange
                    SelectAreaRightBottom = selectRange.Offset(0, m_MemoryRange.nLeftTopColumn - selectRange.Column)
                Else
                    SelectAreaLeftTop = selectRange.Offset(0, m_MemoryRange.nLeftTopColumn - selectRange.Column)
                    SelectAreaRightBottom = selectRange
                End If
                worksheet.Range(SelectAreaLeftTop, SelectAreaRightBottom).Select()
                If ckbxAfterRangeSlectNotClose.Checked = False Then
                    Me.Hide()
                End If
            End If
        Else
            Dim selectRange As Excel.Range = selectionRange.Item(1)
            If Not (selectRange.Column = m_MemoryRange.nLeftTopColumn) Then
                selectRange.Offset(0, m_MemoryRange.nLeftTopColumn - selectRange.Column).Select()
            End If
        End If
    End Sub

    '移動
    Private Sub pbxMemoryAreaMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxMemoryAreaMove.Click
        ' アクティブシート取得
        Dim worksheet As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection
        Dim targetRange As Excel.Range

        ' Refuses when the selection's top-left equals the stored top-left, since source and
        ' destination would be the same place.
        If (m_MemoryRange.nLeftTopRow = selectRange.Row AndAlso m_MemoryRange.nLeftTopColumn = selectRange.Column) Then
            MsgBox("移動元と移動先が同じです。", MsgBoxStyle.Exclamation, "メモリ範囲データ移動")
            Exit Sub
        End If

        ' targetRange is first the source block, rebuilt from the stored corners on the active
        ' sheet.
        targetRange = MemoryAreaToRange()
        '一旦切り取り
        selectRange = Globals.ThisAddIn.Application.Selection
        ' The destination coordinates are saved before the cut. Afterwards the new block is
        ' located again from these numbers through worksheet.Cells.
        Dim p_nRow As Integer = selectRange.Row
        Dim p_nColumn As Integer = selectRange.Column
        ' Cut with a destination moves the values and formats so the block's top-left lands on the
        ' selection's top-left. E.g. stored B2:C3 with the selection at E5 moves the data to
        ' E5:F6.
        targetRange.Cut(Globals.ThisAddIn.Application.Selection)

        selectRange = worksheet.Cells(p_nRow, p_nColumn)
        ' The offset is the stored height and width minus one, so the new range covers exactly the
        ' moved block. E.g. (3 - 2, 3 - 2) = (1, 1) from E5 reaches F6.
        targetRange = selectRange.Offset(m_MemoryRange.nRightBottomRow - m_MemoryRange.nLeftTopRow, m_MemoryRange.nRightBottomColumn - m_MemoryRange.nLeftTopColumn)
        ' The moved block is selected before the memory update, because that update reads the
        ' selection; the stored block then follows the data to E5:F6.
        worksheet.Range(selectRange, targetRange).Select()

        'メモリ範囲更新
        MemoryCurrentRange()
    End Sub
    '複写
    Private Sub pbxMemoryAreaCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxMemoryAreaCopy.Click
        ' アクティブシート取得
        Dim worksheet As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet
        Dim selectRange As Excel.Range = Globals.ThisAddIn.Application.Selection
        Dim targetRange As Excel.Range

        ' Same guard as the move: source and destination top-left must differ.
        If (m_MemoryRange.nLeftTopRow = selectRange.Row AndAlso m_MemoryRange.nLeftTopColumn = selectRange.Column) Then
            MsgBox("移動元と移動先が同じです。", MsgBoxStyle.Exclamation, "メモリ範囲データ移動")
            Exit Sub
        End If

        targetRange = MemoryAreaToRange()
        selectRange = Globals.ThisAddIn.Application.Selection
        Dim p_nRow As Integer = selectRange.Row
        Dim p_nColumn As Integer = selectRange.Column
        ' Same flow as the move, but Copy leaves the source in place. The stored block is not
        ' updated, so it still points at the source and another click copies from there again.
        targetRange.Copy(Globals.ThisAddIn.Application.Selection)

        selectRange = worksheet.Cells(p_nRow, p_nColumn)
        targetRange = selectRange.Offset(m_MemoryRange.nRightBottomRow - m_MemoryRange.nLeftTopRow, m_MemoryRange.nRightBottomColumn - m_MemoryRange.nLeftTopColumn)
        worksheet.Range(selectRange, targetRange).Select()
    End Sub

    Private Sub pbxRangeCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxRangeCopy.Click
        ' Copies the current selection to the clipboard.
        Globals.ThisAddIn.Application.Selection.Copy()
    End Sub

    Private Sub pbxRangeDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxRangeDelete.Click
        ' Deletes the selected cells. No shift direction is passed, so Excel chooses one from the
        ' selection's shape.
        Globals.ThisAddIn.Application.Selection.Delete()
    End Sub

    '3桁区切り整数表示
    Private Sub lblFormatNumber3digitInteger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFormatNumber3digitInteger.Click
        ' NumberFormatLocal takes format codes in the user's locale. This one groups thousands and
        ' shows no decimals, e.g. 1234567 shows as 1,234,567.
        Globals.ThisAddIn.Application.Selection.NumberFormatLocal = "#,##0"
    End Sub
    '整数
    Private Sub lblFormatNumberPlane_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFormatNumberPlane.Click
        ' Whole number without grouping, e.g. 1234.6 shows as 1235.
        Globals.ThisAddIn.Application.Selection.NumberFormatLocal = "##0"
    End Sub
    '小数点1桁表示
    Private Sub lblFormatNumber1decimal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFormatNumber1decimal.Click
        ' One decimal place without grouping, e.g. 3.14 shows as 3.1.
        Globals.ThisAddIn.Application.Selection.NumberFormatLocal = "##0.0"
    End Sub
    Private Sub lblFormatNumberDate8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFormatNumberDate8.Click
        ' Four-digit year, two-digit month and two-digit day, separated by slashes.
        Globals.ThisAddIn.Application.Selection.NumberFormatLocal = "yyyy/mm/dd"
    End Sub
    Private Sub lblFormatNumberDateJapan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFormatNumberDateJapan.Click
        ' Japanese era date: ggg gives the era name and ee the two-digit era year, followed by the
        ' literal characters 年, 月 and 日. Each doubled quote in the VB string becomes one quote in
        ' the format.
        Globals.ThisAddIn.Application.Selection.NumberFormatLocal = "gggee""年""mm""月""dd""日"""
    End Sub

#Region " フォームドラッグ "
    ''' <summary>
    ''' Cursor position inside the form when the left button went down. The drag keeps that point
    ''' under the pointer.
    ''' </summary>
    Dim ptMouse As Point
    Private Sub frmSheetSelecter_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Mouse events arrive only from the form's own surface, not from child controls, and only
        ' outside the 5-pixel edge bands that WndProc reports as resize areas.
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            ptMouse = New Point(e.X, e.Y)
        End If
    End Sub

    Private Sub frmSheetSelecter_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            ' The form moves by how far the pointer has drifted from the stored point. E.g.
            ' pressed at (10, 10) and now at (15, 12), it moves 5 right and 2 down; after the move
            ' the pointer is back at (10, 10) in client terms, so motion does not pile up.
            Me.Location = New Point(Me.Location.X + e.X - ptMouse.X, Me.Location.Y + e.Y - ptMouse.Y)
        End If
    End Sub
#End Region

    Private Sub pbxClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxClose.Click
        ' Close is routed through frmRangeTool_FormClosing, which cancels it and hides the form,
        ' so this button only hides the window.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub
End Class
