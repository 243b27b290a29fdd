' Stands in for Excel and the VSTO runtime at load: makes the Excel Application with a new workbook
' of three sheets, starts ThisAddIn as the runtime does (Initialize, Startup), builds its ribbons
' through ThisRibbonCollection and raises their Load, then shows one window: the ribbon's tabs with
' their visible groups and controls, and the active sheet as a grid. Clicking a ribbon button raises
' that button's Click as Excel does; typing in the grid writes Value2, selecting cells selects the
' range, and the combo activates a sheet.
Public Module HostProgram

    ''' <summary>The runtime's service provider: hands the add-in the host's Application.</summary>
    Private Class HostServices
        Implements IServiceProvider

        Private m_Application As Excel.Application

        Public Sub New(ByVal application As Excel.Application)
            m_Application = application
        End Sub

        Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
            If serviceType Is GetType(Excel.Application) Then
                Return m_Application
            End If
            Return Nothing
        End Function
    End Class

    <STAThread()> _
    Sub Main()
        Application.EnableVisualStyles()

        Dim xlApp As New Excel.Application()
        ' A new workbook: Sheet1..Sheet3, Sheet1 active with A1 selected.
        xlApp.Workbooks.Add()

        Application.Run(New HostWindow(xlApp, StartAddIn(xlApp)))
        ExcelAddinRenroRen.Globals.ThisAddIn.OnShutdown()
    End Sub

    ''' <summary>
    ''' What the VSTO runtime does at load: makes ThisAddIn with its factory and the host's
    ''' Application, raises Startup, then builds the add-in's ribbons and raises their Load.
    ''' </summary>
    Public Function StartAddIn(ByVal xlApp As Excel.Application) As RibbonBase()
        Dim addIn As New ExcelAddinRenroRen.ThisAddIn(New Microsoft.Office.Tools.Excel.ApplicationFactory(), New HostServices(xlApp))
        addIn.Initialize()
        addIn.OnStartup()
        Dim ribbons As RibbonBase() = addIn.CreateRibbonObjects()
        For Each ribbon As RibbonBase In ribbons
            ribbon.PerformLoad()
        Next
        Return ribbons
    End Function

End Module

''' <summary>Excel's window: the ribbon, the sheet switcher and the active sheet.</summary>
Public Class HostWindow
    Inherits Form

    Private Const MIN_ROWS As Integer = 100
    Private Const MIN_COLUMNS As Integer = 26

    Private m_App As Excel.Application
    Private m_Ribbons As RibbonBase()
    Private m_bSyncing As Boolean

    Private WithEvents tabRibbon As New TabControl()
    Private WithEvents cboSheets As New ComboBox()
    Private WithEvents grdSheet As New DataGridView()
    Private lblStatus As New Label()
    Private tipRibbon As New ToolTip()

    Public Sub New(ByVal app As Excel.Application, ByVal ribbons As RibbonBase())
        m_App = app
        m_Ribbons = ribbons

        Me.Text = "Excel"
        Me.Size = New Size(1280, 760)

        grdSheet.Dock = DockStyle.Fill
        grdSheet.VirtualMode = True
        grdSheet.AllowUserToAddRows = False
        grdSheet.AllowUserToDeleteRows = False
        grdSheet.SelectionMode = DataGridViewSelectionMode.CellSelect
        grdSheet.RowHeadersWidth = 56

        Dim pnlSheets As New FlowLayoutPanel()
        pnlSheets.Dock = DockStyle.Top
        pnlSheets.Height = 30
        cboSheets.DropDownStyle = ComboBoxStyle.DropDownList
        cboSheets.Width = 160
        lblStatus.AutoSize = True
        lblStatus.Padding = New Padding(8, 6, 0, 0)
        pnlSheets.Controls.Add(cboSheets)
        pnlSheets.Controls.Add(lblStatus)

        tabRibbon.Dock = DockStyle.Top
        tabRibbon.Height = 190

        ' Docking takes the last added first: the ribbon on top, then the sheet bar, then the grid.
        Me.Controls.Add(grdSheet)
        Me.Controls.Add(pnlSheets)
        Me.Controls.Add(tabRibbon)

        BuildRibbon()
        RefreshSheet()
    End Sub

    ' ---- Ribbon ----

    ''' <summary>Draws each tab that has visible groups; hidden groups and controls are left out.</summary>
    Private Sub BuildRibbon()
        Dim nSelected As Integer = tabRibbon.SelectedIndex
        tabRibbon.TabPages.Clear()
        For Each ribbon As RibbonBase In m_Ribbons
            For Each tab As RibbonTab In ribbon.Tabs
                If Not tab.Visible Then Continue For
                Dim pnlTab As New FlowLayoutPanel()
                pnlTab.Dock = DockStyle.Fill
                pnlTab.WrapContents = False
                pnlTab.AutoScroll = True
                For Each group As RibbonGroup In tab.Groups
                    If group.Visible Then
                        pnlTab.Controls.Add(MakeGroup(group))
                    End If
                Next
                If pnlTab.Controls.Count = 0 Then Continue For
                Dim page As New TabPage(tab.Label)
                page.Controls.Add(pnlTab)
                tabRibbon.TabPages.Add(page)
            Next
        Next
        If nSelected >= 0 AndAlso nSelected < tabRibbon.TabPages.Count Then
            tabRibbon.SelectedIndex = nSelected
        End If
    End Sub

    ''' <summary>A group: large buttons take a column each, the other items stack three to a column.</summary>
    Private Function MakeGroup(ByVal group As RibbonGroup) As Control
        Dim box As New GroupBox()
        box.Text = group.Label
        box.AutoSize = True
        box.AutoSizeMode = AutoSizeMode.GrowAndShrink

        Dim pnlColumns As New FlowLayoutPanel()
        pnlColumns.AutoSize = True
        pnlColumns.WrapContents = False
        pnlColumns.Location = New Point(4, 16)

        Dim pnlColumn As FlowLayoutPanel = Nothing
        For Each item As RibbonControl In group.Items
            If Not item.Visible Then Continue For
            Dim ctl As Control = MakeItem(item)
            Dim button As RibbonButton = TryCast(item, RibbonButton)
            If button IsNot Nothing AndAlso button.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge Then
                pnlColumns.Controls.Add(ctl)
                pnlColumn = Nothing
            Else
                If pnlColumn Is Nothing OrElse pnlColumn.Controls.Count = 3 Then
                    pnlColumn = New FlowLayoutPanel()
                    pnlColumn.FlowDirection = FlowDirection.TopDown
                    pnlColumn.WrapContents = False
                    pnlColumn.AutoSize = True
                    pnlColumns.Controls.Add(pnlColumn)
                End If
                pnlColumn.Controls.Add(ctl)
            End If
        Next
        box.Controls.Add(pnlColumns)
        Return box
    End Function

    Private Function MakeItem(ByVal item As RibbonControl) As Control
        If TypeOf item Is RibbonButton Then
            Return MakeButton(CType(item, RibbonButton))
        ElseIf TypeOf item Is RibbonMenu Then
            Return MakeMenu(CType(item, RibbonMenu))
        ElseIf TypeOf item Is RibbonLabel Then
            Dim lbl As New Label()
            lbl.Text = CType(item, RibbonLabel).Label
            lbl.AutoSize = True
            lbl.Padding = New Padding(0, 4, 0, 0)
            Return lbl
        Else
            ' RibbonBox and RibbonButtonGroup: their items side by side.
            Dim items As IList(Of RibbonControl)
            If TypeOf item Is RibbonBox Then
                items = CType(item, RibbonBox).Items
            Else
                items = CType(item, RibbonButtonGroup).Items
            End If
            Dim pnlRow As New FlowLayoutPanel()
            pnlRow.AutoSize = True
            pnlRow.WrapContents = False
            pnlRow.Margin = New Padding(0)
            For Each child As RibbonControl In items
                If child.Visible Then
                    pnlRow.Controls.Add(MakeItem(child))
                End If
            Next
            Return pnlRow
        End If
    End Function

    ''' <summary>A flat ribbon button that sizes itself to its text.</summary>
    Private Function FlatButton(ByVal sText As String) As Button
        Dim btn As New Button()
        btn.FlatStyle = FlatStyle.Flat
        btn.FlatAppearance.BorderSize = 0
        btn.AutoSize = True
        btn.AutoSizeMode = AutoSizeMode.GrowAndShrink
        btn.Margin = New Padding(1)
        btn.Text = sText
        Return btn
    End Function

    Private Function MakeButton(ByVal button As RibbonButton) As Control
        Dim bLarge As Boolean = (button.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge)
        ' The label is shown even where the designer hides it (ShowLabel False): the stand-in's
        ' images may be blank, and a button must still be found.
        Dim btn As Button = FlatButton(button.Label)
        If button.ShowImage AndAlso button.Image IsNot Nothing Then
            Dim nSize As Integer = If(bLarge, 32, 16)
            btn.Image = New Bitmap(button.Image, nSize, nSize)
            btn.TextImageRelation = If(bLarge, TextImageRelation.ImageAboveText, TextImageRelation.ImageBeforeText)
        End If
        If bLarge Then
            btn.MinimumSize = New Size(0, 84)
        End If
        tipRibbon.SetToolTip(btn, button.ScreenTip & If(button.SuperTip <> "", vbCrLf & button.SuperTip, ""))
        AddHandler btn.Click, Sub() ClickRibbonButton(button)
        Return btn
    End Function

    ''' <summary>A menu: a button that drops down its visible items.</summary>
    Private Function MakeMenu(ByVal menu As RibbonMenu) As Control
        Dim btn As Button = FlatButton(menu.Label & " ▾")
        If menu.ShowImage AndAlso menu.Image IsNot Nothing Then
            btn.Image = New Bitmap(menu.Image, 16, 16)
            btn.TextImageRelation = TextImageRelation.ImageBeforeText
        End If
        tipRibbon.SetToolTip(btn, menu.ScreenTip)
        Dim drop As New ContextMenuStrip()
        AddMenuItems(drop.Items, menu)
        AddHandler btn.Click, Sub() drop.Show(btn, New Point(0, btn.Height))
        Return btn
    End Function

    Private Sub AddMenuItems(ByVal target As ToolStripItemCollection, ByVal menu As RibbonMenu)
        For Each item As RibbonControl In menu.Items
            If Not item.Visible Then Continue For
            If TypeOf item Is RibbonButton Then
                Dim button As RibbonButton = CType(item, RibbonButton)
                Dim mi As New ToolStripMenuItem(button.Label)
                If button.ShowImage AndAlso button.Image IsNot Nothing Then
                    mi.Image = button.Image
                End If
                mi.ToolTipText = button.ScreenTip
                AddHandler mi.Click, Sub() ClickRibbonButton(button)
                target.Add(mi)
            ElseIf TypeOf item Is RibbonMenu Then
                Dim subMenu As RibbonMenu = CType(item, RibbonMenu)
                Dim mi As New ToolStripMenuItem(subMenu.Label)
                AddMenuItems(mi.DropDownItems, subMenu)
                target.Add(mi)
            End If
        Next
    End Sub

    ''' <summary>What Excel does on a ribbon click: raises the button's Click; then redraws.</summary>
    Private Sub ClickRibbonButton(ByVal button As RibbonButton)
        If Not button.Visible Then Return
        lblStatus.Text = ""
        Try
            button.PerformClick()
        Catch ex As Exception
            lblStatus.Text = button.Label & ": " & ex.Message
            Console.Error.WriteLine(ex.ToString())
        End Try
        BuildRibbon()
        RefreshSheet()
    End Sub

    ' ---- Sheet ----

    Private ReadOnly Property ActiveSheet() As Excel.Worksheet
        Get
            Return CType(m_App.ActiveSheet, Excel.Worksheet)
        End Get
    End Property

    ''' <summary>Reloads the sheet list, the grid and the selection from the Application.</summary>
    Private Sub RefreshSheet()
        m_bSyncing = True
        Try
            Dim sheet As Excel.Worksheet = Me.ActiveSheet
            Me.Text = m_App.ActiveWorkbook.Name & " - Excel"

            cboSheets.Items.Clear()
            For Each ws As Excel.Worksheet In m_App.ActiveWorkbook.Worksheets
                cboSheets.Items.Add(ws.Name)
            Next
            cboSheets.SelectedItem = sheet.Name

            Dim used As Excel.Range = sheet.UsedRange
            Dim nRows As Integer = Math.Max(MIN_ROWS, used.Row + used.Rows.Count + 10)
            Dim nColumns As Integer = Math.Max(MIN_COLUMNS, used.Column + used.Columns.Count + 2)
            grdSheet.RowCount = 0
            grdSheet.ColumnCount = nColumns
            For c As Integer = 1 To nColumns
                grdSheet.Columns(c - 1).HeaderText = ColumnLetter(c)
                grdSheet.Columns(c - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                grdSheet.Columns(c - 1).Width = 72
            Next
            grdSheet.RowCount = nRows
            For r As Integer = 1 To nRows
                grdSheet.Rows(r - 1).HeaderCell.Value = r.ToString()
            Next
            grdSheet.Invalidate()

            ShowSelection()
        Finally
            m_bSyncing = False
        End Try
    End Sub

    ''' <summary>Marks Application.Selection in the grid, with ActiveCell as the current cell.</summary>
    Private Sub ShowSelection()
        Dim active As Excel.Range = m_App.ActiveCell
        If active IsNot Nothing AndAlso active.Row <= grdSheet.RowCount AndAlso active.Column <= grdSheet.ColumnCount Then
            grdSheet.CurrentCell = grdSheet(active.Column - 1, active.Row - 1)
        End If
        grdSheet.ClearSelection()
        Dim sel As Excel.Range = TryCast(m_App.Selection, Excel.Range)
        If sel Is Nothing Then Return
        For Each area As Excel.Range In sel.Areas
            Dim nLastRow As Integer = Math.Min(area.Row + area.Rows.Count - 1, grdSheet.RowCount)
            Dim nLastColumn As Integer = Math.Min(area.Column + area.Columns.Count - 1, grdSheet.ColumnCount)
            For r As Integer = area.Row To nLastRow
                For c As Integer = area.Column To nLastColumn
                    grdSheet(c - 1, r - 1).Selected = True
                Next
            Next
        Next
        lblStatus.Text = If(lblStatus.Text <> "", lblStatus.Text & "   ", "") & "Selection: " & RangeAddress(sel)
    End Sub

    Private Sub cboSheets_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboSheets.SelectedIndexChanged
        If m_bSyncing OrElse cboSheets.SelectedIndex < 0 Then Return
        m_App.ActiveWorkbook.Worksheets(cboSheets.SelectedIndex + 1).Activate()
        lblStatus.Text = ""
        RefreshSheet()
    End Sub

    Private Sub grdSheet_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles grdSheet.CellValueNeeded
        e.Value = Me.ActiveSheet.Cells(e.RowIndex + 1, e.ColumnIndex + 1).Value2
    End Sub

    ''' <summary>Typing in a cell: a number is kept as a Double, other text as it is, nothing clears.</summary>
    Private Sub grdSheet_CellValuePushed(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs) Handles grdSheet.CellValuePushed
        Dim cell As Excel.Range = Me.ActiveSheet.Cells(e.RowIndex + 1, e.ColumnIndex + 1)
        Dim sText As String = If(e.Value Is Nothing, "", e.Value.ToString())
        Dim dValue As Double
        If sText = "" Then
            cell.Value2 = Nothing
        ElseIf Double.TryParse(sText, dValue) Then
            cell.Value2 = dValue
        Else
            cell.Value2 = sText
        End If
    End Sub

    ''' <summary>Selecting cells selects their bounding range in the sheet (Selection and ActiveCell).</summary>
    Private Sub grdSheet_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles grdSheet.SelectionChanged
        If m_bSyncing OrElse grdSheet.SelectedCells.Count = 0 Then Return
        Dim nTop As Integer = Integer.MaxValue, nLeft As Integer = Integer.MaxValue
        Dim nBottom As Integer = 0, nRight As Integer = 0
        For Each gc As DataGridViewCell In grdSheet.SelectedCells
            nTop = Math.Min(nTop, gc.RowIndex + 1)
            nLeft = Math.Min(nLeft, gc.ColumnIndex + 1)
            nBottom = Math.Max(nBottom, gc.RowIndex + 1)
            nRight = Math.Max(nRight, gc.ColumnIndex + 1)
        Next
        Dim sheet As Excel.Worksheet = Me.ActiveSheet
        Dim rng As Excel.Range = sheet.Range(sheet.Cells(nTop, nLeft), sheet.Cells(nBottom, nRight))
        rng.Select()
        lblStatus.Text = "Selection: " & RangeAddress(rng)
    End Sub

    ''' <summary>Back from a tool window: show what it wrote.</summary>
    Private Sub HostWindow_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        If grdSheet.RowCount > 0 Then
            grdSheet.Invalidate()
        End If
    End Sub

    Private Shared Function RangeAddress(ByVal rng As Excel.Range) As String
        Dim sAddress As String = ColumnLetter(rng.Column) & rng.Row
        If rng.Rows.Count > 1 OrElse rng.Columns.Count > 1 Then
            sAddress &= ":" & ColumnLetter(rng.Column + rng.Columns.Count - 1) & (rng.Row + rng.Rows.Count - 1)
        End If
        Return sAddress
    End Function

    Private Shared Function ColumnLetter(ByVal nColumn As Integer) As String
        Dim s As String = ""
        While nColumn > 0
            Dim n As Integer = (nColumn - 1) Mod 26
            s = Chr(65 + n) & s
            nColumn = (nColumn - 1) \ 26
        End While
        Return s
    End Function

End Class
