' Shows the text of one Excel cell in a borderless tool window and writes edits back to it. On
' load it reads the top-left cell of the current selection through SetViewText and then positions
' the form. The move methods shift the selection by one cell and reload the text. The update
' picture box stores the text box contents back into the selected cell. The Excel selection is the
' state these steps share, because SetViewText selects each cell it shows. With no border, WndProc
' supplies edge resizing and the mouse handlers let the user drag the window by its client area.
Imports Microsoft.Office.Interop

Public Class dlgCellTextEdit
    Private Const WS_EX_TOOLWINDOW As Integer = 128
    Private Const WS_EX_CLIENTEDGE As Integer = &H200

    Private Const WS_EX_WINDOWEDGE As Integer = &H100
    'Windows メッセージ群
    Private Const WM_NCHITTEST As Integer = &H84 'マウスの位置判定

    'WM_NCHITTEST に渡される引数
    Private Const HTERROR As Integer = -2
    Private Const HTTRANSPARENT As Integer = -1
    Private Const HTNOWHERE As Integer = 0
    Private Const HTCLIENT As Integer = 1
    Private Const HTCAPTION As Integer = 2
    Private Const HTSYSMENU As Integer = 3
    Private Const HTGROWBOX As Integer = 4
    Private Const HTSIZE As Integer = 4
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

    ''' <summary>
    ''' マウス左移動処理の為に使用
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ptMouse As Point

    ''' <summary>
    ''' Set in the second Load handler; every move and update method reads Selection through it, so
    ''' none of them may run before the form has loaded.
    ''' </summary>
    Private m_ExcelApp As Excel.Application

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            ' Starts from the base parameters so the existing styles stay and only the tool-window
            ' bit is added.
            Dim param As CreateParams = MyBase.CreateParams
            param.ExStyle = param.ExStyle Or WS_EX_TOOLWINDOW
            Return param
        End Get
    End Property

    ''' <summary>
    ''' With no title bar or border, the form has no caption to drag and no edges to size, which is
    ''' why WndProc and the mouse handlers below exist.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = String.Empty
        ControlBox = False '※VSでは、Me.ControlBoxは不可
        FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ShowInTaskbar = True
    End Sub
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim msg As Integer = m.Msg
        Select Case msg
            Case WM_NCHITTEST                 'これが無いとサイズ変更ができない
                ' LParam carries the screen x in its low 16 bits and y in its high 16 bits, both
                ' signed. For example, 13107300 (0x00C80064) splits into x = 100 and y = 200
                ' before conversion to client coordinates.
                Dim lParamBytes As Byte() = BitConverter.GetBytes(m.LParam.ToInt64())
                ' Only points inside the client rectangle are classified; corners are tested
                ' before plain edges, each in a 5-pixel band.
                Dim pt As Point = PointToClient(New Point(BitConverter.ToInt16(lParamBytes, 0), BitConverter.ToInt16(lParamBytes, 2)))
                If pt.X <= ClientRectangle.Right AndAlso pt.X >= ClientRectangle.Left Then
                    If pt.Y >= ClientRectangle.Top AndAlso pt.Y <= ClientRectangle.Bottom Then
                        ' For a 300x200 client, the point (2,198) has X below 5 and Y above 195,
                        ' so it returns HTBOTTOMLEFT; (150,100) matches no band and falls through.
                        If pt.X < ClientRectangle.Left + 5 Then
                            If pt.Y < ClientRectangle.Top + 5 Then
                                m.Result = HTTOPLEFT
                                Return
                            End If
                            If pt.Y > ClientRectangle.Bottom - 5 Then
                                m.Result = HTBOTTOMLEFT
                                Return
                            End If
                            m.Result = HTLEFT
                            Return
                        End If
                        If pt.X > ClientRectangle.Right - 5 Then
                            If pt.Y < ClientRectangle.Top + 5 Then
                                m.Result = HTTOPRIGHT
                                Return
                            End If
                            If pt.Y > ClientRectangle.Bottom - 5 Then
                                m.Result = HTBOTTOMRIGHT
                                Return
                            End If
                            m.Result = HTRIGHT
                            Return
                        End If
                        If pt.Y < ClientRectangle.Top + 5 Then
                            m.Result = HTTOP
                            Return
                        End If
                        If pt.Y > ClientRectangle.Bottom - 5 Then
                            m.Result = HTBOTTOM
                            Return
                        End If
                    End If
                End If
        End Select
        ' Unclaimed hit tests reach the base handler, which reports the client area, so normal
        ' mouse events still arrive at the form.
        MyBase.WndProc(m)                 'ここでWindowsが自動的にサイズ変更や最小化を行う
    End Sub

    Private Sub dlgCellTextEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        m_ExcelApp = Globals.ThisAddIn.Application
        ' Indexing Selection with (1,1) takes the top-left cell when several cells are selected.
        Dim objRange As Excel.Range = m_ExcelApp.Selection(1, 1)

        SetViewText(objRange)

        cAddinUtility.LocateCenter(Me)
    End Sub

    Private Sub dlgCellTextEdit_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
    End Sub

    Private Sub dlgCellTextEdit_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            ' Records the grab point in client coordinates; MouseMove offsets the window from it.
            m_ptMouse = New Point(e.X, e.Y)
        End If
    End Sub

    Private Sub dlgCellTextEdit_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            ' Moves the window by the cursor's distance from the grab point; grabbed at (10,10)
            ' and moved to (15,12), the window shifts by (5,2), putting the cursor back over the
            ' grab point.
            Me.Location = New Point(Me.Location.X + e.X - m_ptMouse.X, Me.Location.Y + e.Y - m_ptMouse.Y)
        End If
    End Sub

    Private Sub dlgCellTextEdit_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim orgRange As Excel.Range = Globals.ThisAddIn.Application.Selection

        ' Any key pressed with Alt is marked handled, whether or not it is an arrow, and Excel
        ' errors raised while moving are discarded.
        If e.Alt Then

            Try
                'Alt + Key の処理
                Select Case e.KeyCode
                    Case Keys.Left
                        MoveLeftCell()
                    Case Keys.Right
                        MoveRightCell()
                    Case Keys.Up
                        MoveUpCell()
                    Case Keys.Down
                        MoveDownCell()
                End Select
            Catch ex As Exception

            End Try
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same arrow-to-move mapping as the Alt handler, but without needing Alt and without catching
    ''' errors.
    ''' </summary>
    Private Sub btnKeybord_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs)
        Select Case e.KeyCode
            Case Keys.Down
                MoveDownCell()
            Case Keys.Up
                MoveUpCell()
            Case Keys.Right
                MoveRightCell()
            Case Keys.Left
                MoveLeftCell()
        End Select
    End Sub

    Private Sub MoveDownCell()
        Dim cellView As Excel.Range = m_ExcelApp.Selection(1, 1)
        Dim intRow As Integer = cellView.Row

        ' Moves only when a row exists below, so on the sheet's last row nothing changes.
        If m_ExcelApp.Rows.Count > intRow Then
            Dim viewCell As Excel.Range = cellView.Offset(1, 0)
            SetViewText(viewCell)
        End If
    End Sub

    Public Sub MoveUpCell()
        Dim cellView As Excel.Range = m_ExcelApp.Selection(1, 1)

        ' Row 1 has nothing above it, so the call does nothing there.
        If cellView.Row > 1 Then
            Dim viewCell As Excel.Range = cellView.Offset(-1, 0)
            SetViewText(viewCell)
        End If
    End Sub

    Public Sub MoveRightCell()
        Dim cellView As Excel.Range = m_ExcelApp.Selection(1, 1)
        Dim intColumn As Integer = cellView.Column

        ' Same bound as MoveDownCell, applied to columns.
        If m_ExcelApp.Columns.Count > intColumn Then
            Dim viewCell As Excel.Range = cellView.Offset(0, 1)
            SetViewText(viewCell)
        End If
    End Sub
    Public Sub MoveLeftCell()
        Dim cellView As Excel.Range = m_ExcelApp.Selection(1, 1)

        ' Column 1 has nothing to its left, so the call does nothing there.
        If cellView.Column > 1 Then
            Dim viewCell As Excel.Range = cellView.Offset(0, -1)
            SetViewText(viewCell)
        End If
    End Sub

    ''' <summary>
    ''' Loads a cell's text into the text box and makes that cell the selection that later moves and
    ''' updates act on.
    ''' </summary>
    Private Sub SetViewText(cellView As Excel.Range)
        Dim strCellValue As String = ""
        Try
            ' An empty cell gives Nothing; a value CStr cannot convert leaves the empty string in
            ' place.
            If cellView.Value2 Is Nothing Then
                strCellValue = ""
            Else
                strCellValue = CStr(cellView.Value2)
            End If
        Catch ex As Exception
        End Try

        ' Excel line breaks are LF, but the text box needs CRLF. Removing CR first keeps existing
        ' CRLF pairs from doubling: "a" CR LF "b" becomes "a" LF "b" and then "a" CR LF "b".
        strCellValue = strCellValue.Replace(vbCr, "").Replace(vbLf, vbCrLf)

        txbCellText.Text = strCellValue
        ' Puts the caret at the start with nothing highlighted.
        txbCellText.Select(0, 0)

        ' Selecting the cell here is what lets the next move start from it.
        cellView.Select()
    End Sub

    Private Sub pbxUpdateText_Click(sender As Object, e As EventArgs) Handles pbxUpdateText.Click

        Dim objRange As Excel.Range = m_ExcelApp.Selection(1, 1)
        ' Reverses the line-break conversion from SetViewText. It writes to the selection's
        ' top-left cell, which is the cell last shown unless the selection was changed in Excel
        ' meanwhile.
        objRange.Value2 = txbCellText.Text.Replace(vbCrLf, vbLf)

    End Sub

    Private Sub pbxClose_Click(sender As Object, e As EventArgs) Handles pbxClose.Click
        Me.Close()
    End Sub
End Class
