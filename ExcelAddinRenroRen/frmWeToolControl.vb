' Opens and tracks the add-in's tool windows, keeping at most one live instance per field. Launch
' maps a name to a form and creates and shows it only while its field is Nothing. CloseForm sets
' that field back to Nothing, so the next Launch for the name builds a new instance. Until
' CloseForm runs for a name, repeated Launch calls with it do nothing. sDataPath should be set
' before the search dialog is launched, because that dialog's pattern file path is built from it.
Imports Returns
Public Class frmWeToolControl
    ''' <summary>
    ''' Folder that holds the search dialog's RegxPattern.xml; it stays Nothing until sDataPath is
    ''' set.
    ''' </summary>
    Private m_sDataPath As String

    ''' <summary>
    ''' Each field holds the open instance of one tool, or Nothing when that tool may be created
    ''' again.
    ''' </summary>
    Private m_frmR1C1Move As frmR1C1Move
    Private m_frmColorSelecterControl As frmColorSelecterControl
    Private m_frmSelecterSheet As frmSelecterSheet
    Private m_dlgExcelSearch As dlgExcelSearch
    Private m_dlgHeaderFooter As dlgHeaderFooter
    Private m_frmSameLengthColumns As frmSameLengthColumns
    Private m_frmSameLengthRows As frmSameLengthRows
    Private m_frmGraphPaper As frmGraphPaper
    Private m_frmGraphPaperImageSave As frmGraphPaperImageSave
    Private m_dlgCellTextEdit As dlgCellTextEdit

    ''' <summary>
    ''' Write-only; read only when the search dialog is created. If it is never set, the
    ''' concatenation treats Nothing as empty and the path becomes "\RegxPattern.xml".
    ''' </summary>
    Public WriteOnly Property sDataPath As String
        Set(value As String)
            m_sDataPath = value
        End Set
    End Property

    ''' <summary>
    ''' A new form already has these fields as Nothing; resetting them here makes every tool
    ''' launchable once the form has loaded.
    ''' </summary>
    Private Sub frmWeToolControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        '各サブフォームのインスタンスを初期化
        m_frmR1C1Move = Nothing
        m_dlgHeaderFooter = Nothing
        m_frmSameLengthColumns = Nothing
        m_frmSameLengthRows = Nothing
        m_frmGraphPaper = Nothing
        m_frmColorSelecterControl = Nothing  '背景色
        m_dlgCellTextEdit = Nothing
        m_dlgExcelSearch = Nothing
        m_frmSelecterSheet = Nothing
    End Sub

    ''' <summary>
    ''' A name with no Case here is ignored. Show(Me) makes each tool an owned window of this form,
    ''' so it stays above this form and closes with it.
    ''' </summary>
    Public Sub Launch(ByVal sFormName As String)
        '各Toolのフォームを指定された名前に応じて起動する。 
        Select Case sFormName
            Case "frmR1C1Move"
                If m_frmR1C1Move Is Nothing Then
                    Me.m_frmR1C1Move = New frmR1C1Move
                    Me.m_frmR1C1Move.Show(Me)
                End If
            ' The three color names share one field, so while one color mode is open, launching
            ' another mode does nothing. Mode is set before Show so the form has it when it loads.
            Case "frmColorSelecterControl_Border"
                If m_frmColorSelecterControl Is Nothing Then
                    Me.m_frmColorSelecterControl = New frmColorSelecterControl
                    Me.m_frmColorSelecterControl.Mode = "Border"
                    Me.m_frmColorSelecterControl.Show(Me)
                End If
            Case "frmColorSelecterControl_Back"
                If m_frmColorSelecterControl Is Nothing Then
                    Me.m_frmColorSelecterControl = New frmColorSelecterControl
                    Me.m_frmColorSelecterControl.Mode = "Back"
                    Me.m_frmColorSelecterControl.Show(Me)
                End If
            Case "frmColorSelecterControl_Fore"
                If m_frmColorSelecterControl Is Nothing Then
                    Me.m_frmColorSelecterControl = New frmColorSelecterControl
                    Me.m_frmColorSelecterControl.Mode = "Fore"
                    Me.m_frmColorSelecterControl.Show(Me)
                End If
            Case "dlgExcelSearch"
                ' sRegxFile is set before Show so the dialog has the pattern file path when it
                ' loads. For example, a data path of "D:\Tools" gives "D:\Tools\RegxPattern.xml".
                If Me.m_dlgExcelSearch Is Nothing Then
                    Me.m_dlgExcelSearch = New dlgExcelSearch()
                    'Excel検索・置換ダイアログBOXを起動
                    Me.m_dlgExcelSearch.sRegxFile = Me.m_sDataPath & "\" & "RegxPattern.xml"
                    Me.m_dlgExcelSearch.Show(Me)
                End If
            Case "frmSelecterSheet"
                If m_frmSelecterSheet Is Nothing Then
                    Me.m_frmSelecterSheet = New frmSelecterSheet()
                    Me.m_frmSelecterSheet.Show(Me)
                End If
            Case "dlgHeaderFooter"
                If Me.m_dlgHeaderFooter Is Nothing Then
                    Me.m_dlgHeaderFooter = New dlgHeaderFooter()
                    Me.m_dlgHeaderFooter.Show(Me)
                End If
            Case "frmSameLengthColumns"
                If Me.m_frmSameLengthColumns Is Nothing Then
                    Me.m_frmSameLengthColumns = New frmSameLengthColumns()
                    Me.m_frmSameLengthColumns.Show(Me)
                End If
            Case "frmSameLengthRows"
                If Me.m_frmSameLengthRows Is Nothing Then
                    Me.m_frmSameLengthRows = New frmSameLengthRows()
                    Me.m_frmSameLengthRows.Show(Me)
                End If
            Case "frmGraphPaper"
                If Me.m_frmGraphPaper Is Nothing Then
                    Me.m_frmGraphPaper = New frmGraphPaper()
                    Me.m_frmGraphPaper.Show(Me)
                End If
            Case "frmGraphPaperImageSave"
                If Me.m_frmGraphPaperImageSave Is Nothing Then
                    Me.m_frmGraphPaperImageSave = New frmGraphPaperImageSave()
                    Me.m_frmGraphPaperImageSave.Show(Me)
                End If
            Case "dlgCellTextEdit"
                'セルの内容(xlsheet.cells(x,y).value2)を一括編集する。
                If Me.m_dlgCellTextEdit Is Nothing Then
                    Me.m_dlgCellTextEdit = New dlgCellTextEdit()
                    Me.m_dlgCellTextEdit.Show(Me)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Clears only the stored reference and does not close any window. The name must match a Case
    ''' exactly; anything else changes nothing.
    ''' </summary>
    Public Sub CloseForm(ByVal sformName As String)
        '各ツールのフォームを終了する。
        Select Case sformName
            Case "frmR1C1Move"
                'OFFSET
                Me.m_frmR1C1Move = Nothing
            ' This name has no Border, Back or Fore suffix, and it clears the one field shared by
            ' all three color modes.
            Case "frmColorSelecterControl"
                'COLORセレクト
                Me.m_frmColorSelecterControl = Nothing  '背景色
            Case "dlgExcelSearch"
                'Excel検索・置換
                Me.m_dlgExcelSearch = Nothing
                '-------------------------スプレッドシートフォーム-------------------------
            Case "frmSelecterSheet"
                ' The remaining cases each free one field so the matching Launch case can create
                ' that tool again.
                Me.m_frmSelecterSheet = Nothing
            Case "dlgHeaderFooter"
                Me.m_dlgHeaderFooter = Nothing
            Case "frmSameLengthColumns"
                Me.m_frmSameLengthColumns = Nothing
            Case "frmSameLengthRows"
                Me.m_frmSameLengthRows = Nothing
            Case "frmGraphPaper"
                Me.m_frmGraphPaper = Nothing
            Case "frmGraphPaperImageSave"
                Me.m_frmGraphPaperImageSave = Nothing
            Case "dlgCellTextEdit"
                Me.m_dlgCellTextEdit = Nothing
        End Select
    End Sub
End Class
