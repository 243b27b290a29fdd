' A borderless, resizable tool window lists the comments on the active Excel sheet in a grid and
' jumps to a comment's cell when its row is clicked. On load the grid's single column is created,
' and BuildComments adds one row per comment, storing the comment's book, sheet and cell in the
' grid cell's Tag as a cCommentCell. A click reads that Tag back and activates the book, then the
' sheet, then the range. WndProc turns a 5-pixel band along the client edges into resize handles,
' and MouseDown/MouseMove drag the whole window using the grab point kept in ptMouse. Toolbar
' buttons switch Excel's comment indicator mode, and the renew button clears and rebuilds the
' list.
Imports Microsoft.VisualBasic.CompilerServices
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Public Class frmSelecterComment

#Region "Windows API & Const"

    ''' <summary>
    ''' Extended window style (&amp;H80) that CreateParams ORs into the form's window style.
    ''' </summary>
    Private Shadows Const WS_EX_TOOLWINDOW As Integer = 128&

    Private Shadows Const WS_EX_CLIENTEDGE As Int32 = &H200
    Private Shadows Const WS_EX_WINDOWEDGE As Int32 = &H100

    ''' <summary>
    ''' WM_NCHITTEST asks which part of the window is under the cursor; WndProc answers with the HT
    ''' codes below, so the borderless form can still be resized from its edges.
    ''' </summary>
    Private Shadows Const WM_NCHITTEST As Int32 = &H84
    Private Shadows Const HTERROR As Int32 = -2
    Private Shadows Const HTTRANSPARENT As Int32 = -1
    Private Shadows Const HTNOWHERE As Int32 = 0
    Private Shadows Const HTCLIENT As Int32 = 1
    Private Shadows Const HTCAPTION As Int32 = 2
    Private Shadows Const HTSYSMENU As Int32 = 3
    Private Shadows Const HTGROWBOX As Int32 = 4
    Private Shadows Const HTSIZE As Int32 = 4
    Private Shadows Const HTMENU As Int32 = 5
    Private Shadows Const HTHSCROLL As Int32 = 6
    Private Shadows Const HTVSCROLL As Int32 = 7
    Private Shadows Const HTMINBUTTON As Int32 = 8
    Private Shadows Const HTMAXBUTTON As Int32 = 9
    Private Shadows Const HTLEFT As Int32 = 10
    Private Shadows Const HTRIGHT As Int32 = 11
    Private Shadows Const HTTOP As Int32 = 12
    Private Shadows Const HTTOPLEFT As Int32 = 13
    Private Shadows Const HTTOPRIGHT As Int32 = 14
    Private Shadows Const HTBOTTOM As Int32 = 15
    Private Shadows Const HTBOTTOMLEFT As Int32 = 16
    Private Shadows Const HTBOTTOMRIGHT As Int32 = 17
    Private Shadows Const HTBORDER As Int32 = 18
    Private Shadows Const HTREDUCE As Int32 = HTMINBUTTON
    Private Shadows Const HTZOOM As Int32 = HTMAXBUTTON
    Private Shadows Const HTSIZEFIRST As Int32 = HTLEFT
    Private Shadows Const HTSIZELAST As Int32 = HTBOTTOMRIGHT

#End Region

    ''' <summary>
    ''' Client-relative point where the left button went down; MouseDown sets it and MouseMove reads
    ''' it to keep the grab offset constant while dragging.
    ''' </summary>
    Private ptMouse As Point

    ''' <summary>
    ''' Holds the workbook, worksheet and range that a comment belongs to, captured when the list is
    ''' built, so a later click can return to that cell even if another book is active by then.
    ''' </summary>
    Public Class cCommentCell
        Private m_WorkBook As Workbook
        Private m_WorkSheet As Worksheet
        Private m_Range As Range

        ''' <summary>
        ''' Typed as the _Workbook interface, so the click handler casts it back to Workbook.
        ''' </summary>
        Public ReadOnly Property WorkBook As _Workbook
            Get
                Return Me.m_WorkBook
            End Get
        End Property

        Public ReadOnly Property WorkSheet As Worksheet
            Get
                Return Me.m_WorkSheet
            End Get
        End Property

        Public ReadOnly Property Range As Range
            Get
                Return Me.m_Range
            End Get
        End Property

        Public Sub New(ByVal WorkBook As Workbook, ByVal WorkSheet As Worksheet, ByVal Range As Range)
            Me.m_WorkBook = WorkBook
            Me.m_WorkSheet = WorkSheet
            Me.m_Range = Range
        End Sub

    End Class

    ''' <summary>
    ''' Keeps every style bit the base form would use and only adds the tool-window flag.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim param As CreateParams = MyBase.CreateParams
            param.ExStyle = param.ExStyle Or WS_EX_TOOLWINDOW
            Return param
        End Get
    End Property

    ''' <summary>
    ''' Removes the caption, control box and border, so moving and resizing rely entirely on the
    ''' drag handlers and WndProc.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = String.Empty
        Me.ControlBox = False
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.ShowInTaskbar = True
    End Sub

    ''' <summary>
    ''' Only WM_NCHITTEST is intercepted; every other message, and any hit inside the client area
    ''' but away from the edges, goes to the base handler.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case WM_NCHITTEST
                ' Bytes 0-1 of LParam hold the screen X and bytes 2-3 the screen Y, read as signed
                ' Int16 so negative coordinates survive. E.g. LParam &H01F40064 gives X=100,
                ' Y=500.
                Dim lParamBytes As Byte() = BitConverter.GetBytes(m.LParam.ToInt64())
                Dim pt As Point = Me.PointToClient(New Point(BitConverter.ToInt16(lParamBytes, 0), BitConverter.ToInt16(lParamBytes, 2)))
                ' The bounds are inclusive, so a point exactly on Right or Bottom still counts;
                ' points outside fall through to the base handler.
                If pt.X <= Me.ClientRectangle.Right AndAlso pt.X >= Me.ClientRectangle.Left AndAlso pt.Y >= Me.ClientRectangle.Top AndAlso pt.Y <= Me.ClientRectangle.Bottom Then
                    ' Corners are tested before the plain edge so the 5x5 corner squares resize
                    ' diagonally. E.g. on a 300x200 client, (2,198) gives HTBOTTOMLEFT because 198
                    ' > 195, while (2,100) gives HTLEFT.
                    If pt.X < Me.ClientRectangle.Left + 5 Then
                        If pt.Y < Me.ClientRectangle.Top + 5 Then ' 左上 
                            m.Result = CType(HTTOPLEFT, IntPtr)
                            Return
                        ElseIf pt.Y > Me.ClientRectangle.Bottom - 5 Then  ' 左下
                            m.Result = CType(HTBOTTOMLEFT, IntPtr)
                            Return
                        Else ' 左
                            m.Result = CType(HTLEFT, IntPtr)
                            Return
                        End If
                    ElseIf pt.X > Me.ClientRectangle.Right - 5 Then
                        If pt.Y < Me.ClientRectangle.Top + 5 Then ' 右上
                            m.Result = CType(HTTOPRIGHT, IntPtr)
                            Return
                        ElseIf pt.Y > Me.ClientRectangle.Bottom - 5 Then ' 右下
                            m.Result = CType(HTBOTTOMRIGHT, IntPtr)
                            Return
                        Else ' 右  
                            m.Result = CType(HTRIGHT, IntPtr)
                            Return
                        End If
                    Else
                        ' Middle column: only the top and bottom bands resize; the rest falls
                        ' through, so the interior behaves as normal client area.
                        If pt.Y < Me.ClientRectangle.Top + 5 Then ' 上 
                            m.Result = CType(HTTOP, IntPtr)
                            Return
                        ElseIf pt.Y > Me.ClientRectangle.Bottom - 5 Then  ' 下
                            m.Result = CType(HTBOTTOM, IntPtr)
                            Return
                        End If
                    End If
                End If
        End Select
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' The column must exist before BuildComments runs, because CreateCells builds each row's cells
    ''' from the grid's current columns.
    ''' </summary>
    Private Sub frmCommnetList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dgvComment.Columns.Add("コメント", "コメント")

        dgvComment.Columns(0).Width = 200
        Me.dgvComment.RowHeadersVisible = False
        Me.BuildComments()
        cAddinUtility.LocateCenter(Me)
    End Sub

    ''' <summary>
    ''' Takes focus as soon as the pointer enters, so the form need not be clicked first.
    ''' </summary>
    Private Sub frmCommnetList_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Only appends rows and never clears them, so callers that refresh must clear first. Book and
    ''' sheet are read from whatever is active at call time.
    ''' </summary>
    Private Sub BuildComments()
        Me.lblBook.Text = Globals.ThisAddIn.Application.ActiveWorkbook.Name
        Me.lblSheet.Text = Globals.ThisAddIn.Application.ActiveSheet.Name
        For Each cmt As Excel.Comment In Globals.ThisAddIn.Application.ActiveSheet.Comments
            Dim cmtRow As New DataGridViewRow
            cmtRow.CreateCells(Me.dgvComment)

            ' A comment's Parent is the cell it is attached to.
            Dim cmtTarget As Excel.Range = cmt.Parent

            cmtRow.Cells(0).Value = cmt.Text()
            Dim coCell As New cCommentCell(Globals.ThisAddIn.Application.ActiveWorkbook, Globals.ThisAddIn.Application.ActiveSheet, cmtTarget)
            ' The Tag gives the click handler the exact location, which the text alone could not,
            ' since two comments may read the same.
            cmtRow.Cells(0).Tag = coCell

            Me.dgvComment.Rows.Add(cmtRow)
            Me.dgvComment.CommitEdit(DataGridViewDataErrorContexts.Commit)
        Next
    End Sub

    ''' <summary>
    ''' These three buttons set Excel's application-wide DisplayCommentIndicator to comment and
    ''' indicator, indicator only, or none, which affects every open book, not just the listed
    ''' sheet.
    ''' </summary>
    Private Sub tsbtnBoth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnBoth.Click
        Globals.ThisAddIn.Application.DisplayCommentIndicator = XlCommentDisplayMode.xlCommentAndIndicator
    End Sub

    Private Sub tsbtnIndicator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnIndicator.Click
        Globals.ThisAddIn.Application.DisplayCommentIndicator = XlCommentDisplayMode.xlCommentIndicatorOnly
    End Sub

    Private Sub tsbtnNotDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnNotDisplay.Click
        Globals.ThisAddIn.Application.DisplayCommentIndicator = XlCommentDisplayMode.xlNoIndicator
    End Sub

    ''' <summary>
    ''' Clears before rebuilding because BuildComments only appends; this also picks up a change of
    ''' active sheet.
    ''' </summary>
    Private Sub tsbtnReNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnReNew.Click
        Me.dgvComment.Rows.Clear()
        Me.BuildComments()
    End Sub

    Private Sub frmSheetSelecter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Bitwise test, so a drag also starts when other buttons are held along with the left one.
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            ptMouse = New Point(e.X, e.Y)
        End If
    End Sub

    Private Sub frmSheetSelecter_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            ' Shifts the form by how far the pointer has moved from the grab point. E.g. with a
            ' grab at (10,10) and the pointer at (15,12), the form moves 5 right and 2 down,
            ' putting the grab point back under the pointer.
            Me.Location = New Point((Me.Location.X + e.X - ptMouse.X), (Me.Location.Y + e.Y - ptMouse.Y))
        End If
    End Sub

    Private Sub dgvComment_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvComment.CellMouseClick
        ' Header cells report index -1 and carry no Tag.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
            Exit Sub
        End If
        Dim cmt As cCommentCell = CType(Me.dgvComment.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag, cCommentCell)
        Dim bk As Workbook = CType(cmt.WorkBook(), Workbook)
        Dim sh As Worksheet = cmt.WorkSheet
        Dim rng As Range = cmt.Range
        ' The order matters: the book must be active before its sheet, and the sheet before the
        ' range, since Select acts on the active sheet. If the book or sheet has been closed or
        ' deleted, the call throws and the message box reports it.
        Try
            bk.Activate()
            sh.Activate()
            rng.Select()
        Catch ex As Exception
            MsgBox("ワークブック又はワークシートがありません。", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "コメントセル選択")
        End Try
    End Sub

    Private Sub pbxClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxClose.Click
        ' Sets Cancel before closing, so a caller that shows the form modally receives
        ' DialogResult.Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
