' Loads the ribbon, decides whether the licensed tool groups are shown, and adds a button that
' writes a folder-size report to a new worksheet. On load it prepares a settings folder under the
' user's application data and reads an integer from the current-user registry. It then decrypts
' the "Products" entry of an XML settings file and checks it against this machine's volume serial,
' the stored product key and an expiry date. ActivateItems turns that result and the registry
' integer into group visibility. The folder report relies on BuildCellTree filling the sheet and
' on the shared row and column counters it advances.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Ribbon
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Partial Public Class RibbonWe
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    ''' <summary>
    ''' Ribbon buttons declared WithEvents so that Handles clauses in this partial class can bind
    ''' their Click events.
    ''' </summary>
    Friend WithEvents btnSameWidthRows As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnDateNow As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnFormatTimeJapan As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnAbout As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnRemoveFormat As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnRemoveFormatData As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnColorPIcker As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnWeAutoShape As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnWeClipExcel As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnUsedAreaSelect As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStringLFtoCRLF As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStringRemoveCRLF As Microsoft.Office.Tools.Ribbon.RibbonButton

    ' ''リボンメニュー------------------------------------------------------------
    Private Const SETTINGS_ENCRYPTED_PRODUCT_XML As String =
"tfnkXb7ZRuxGQp4lPRWLbD5vjoIStlBwj+W1DFuuIYjBApOpG3VbS8rd3AJhoLL1v6UNUCYj" & _
"1UQJZLtF0tHUBfpoNIt5OfUJ8ZvZmaAKVKNznAtaeULGGg8ga9R83WBJ8mxVSzFBThmAw9MT" & _
"OB7tATjSz3jZW6bDoyCH8+kNYmwDXau5DbM4Sh/CK5pTzaon2qyN+x3cIBYrmGVtuE6AH+vd" & _
"o5GPa+UuFyI1KkdhriXyLRvojdeRIi07DuHn1PeQzEn9iRdYb5LPwgOM2Tttq8vkq7sQuSGk" & _
"QDnP3eo2CA5Xxcd8RVaTEuTxbGzu7ZpaG7fqnLupJAe6Q+Kp7d5yNNKrHIQbFG9tjJThtdfl" & _
"c6jaEGV+YGr5DMHcK2vKS0LZHJBudruSlIelt4OyO1yABmRNjjWvJibl4hsmXJlAEReAD4V3" & _
"5iIkPcsAydbKpCdE7N3JTdk5fOI="

    ''' <summary>
    ''' Subkey and value name read from the 64-bit current-user view in RibbonWe_Load; the integer
    ''' stored there selects how activation controls are shown.
    ''' </summary>
    Private Const REGISTRY_ACTIVATE_KEY As String = "SOFTWARE\WeOffice\Excel"
    Private Const REGISTRY_ACTIVATE_VALUE As String = "Tools"

    Private Sub RibbonWe_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load

        m_bProduct = False

        m_sPassword = "PASSWORD_PLACEHOLDER"
        m_sSalt = "SALT_PLACEHOLDER"

        ' The folder is created if missing, so later writes of the settings file have a directory
        ' to land in.
        m_sDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        m_sDataPath &= "\WeOfficeAddin\Excel"
        If Not System.IO.Directory.Exists(m_sDataPath) Then
            System.IO.Directory.CreateDirectory(m_sDataPath)
        End If
        m_sSysSettingsFile = m_sDataPath & "\SystemSettingsAddinTool.xml"

        p_SysSettings = Nothing
        ' Stays -1 whenever the key or value is absent or unreadable: a missing subkey gives
        ' Nothing, the GetValue call on it throws, and the empty Catch keeps the default.
        Dim nRegValue As Integer = -1
        Try
            Dim hkRe As Microsoft.Win32.RegistryKey
            hkRe = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.CurrentUser, Microsoft.Win32.RegistryView.Registry64)
            Dim rkRe As Microsoft.Win32.RegistryKey
            rkRe = hkRe.OpenSubKey(REGISTRY_ACTIVATE_KEY)
            nRegValue = rkRe.GetValue(REGISTRY_ACTIVATE_VALUE, -1)
            rkRe.Close()
            hkRe.Close()
        Catch ex As Exception
        End Try

        m_bProduct = False
        ' The expiry is overwritten only when decryption succeeds; otherwise this value is what
        ' remains in the field.
        m_dExpiredDate = "2000/01/01"
        ''ファイルが無ければ作成する
        If Not System.IO.File.Exists(m_sSysSettingsFile) Then
            ' Must run before evnobexSettings opens the file below.
            InitSystemSettingsFile()
        End If
        Dim cActivate As New cActivation(m_sPassword)
        p_SysSettings = New evnobex.evnobexSettings(m_sSysSettingsFile)

        Dim sEncrypt As String
        ' The settings file always has a "Products" entry at this point, because it is created
        ' with the default encrypted value when the file does not exist.
        sEncrypt = p_SysSettings.GetValue("Products")
        ' The cActivate fields read below are only used after decryption reports CODE_SUCCESS.
        If cActivate.DecryptSettingData(sEncrypt, m_sPassword, m_sSalt).Code = evnobex.evnobexReturns.CODE_SUCCESS Then
            Dim sOsSerialVolume As String
            sOsSerialVolume = cActivate.GetOSVolumeSerial
            m_dExpiredDate = cActivate.dSettingExpiredDate
            ' The stored serial must equal this machine's volume serial, tying the activation to
            ' one disk.
            If cActivate.sSettingOSVolumeSerial = sOsSerialVolume Then
                If cActivate.sSettingProductKey.Length > 0 Then
                    ' For example, a registry value of 1, a matching serial, a non-empty key and
                    ' an expiry equal to today give m_bProduct = True, because the comparison is
                    ' >=. A value of -1 instead rewrites the settings file with the default
                    ' encrypted entry. Any other value leaves the product inactive.
                    Select Case nRegValue
                        Case 0, 1
                            If m_dExpiredDate >= Today Then
                                m_bProduct = True
                            End If
                        Case -1
                            InitSystemSettingsFile()
                    End Select
                End If
            End If
        End If

        ' Runs on every load path, so the groups always end in a state matching m_bProduct.
        ActivateItems(m_bProduct, nRegValue)

        ' The forms are created only after activation is decided; the tool form receives the same
        ' data folder used for the settings file.
        m_frmWeControl = New frmWeControl
        m_frmWeToolControl = New frmWeToolControl
        m_frmWeToolControl.sDataPath = m_sDataPath
        m_arrAreaBackUp = Nothing
    End Sub
    ''' <summary>
    ''' A registry value of 0 keeps the activation group visible but hides the trial button. A value
    ''' of 1 hides the whole activation group. Other values leave grpActivation as the designer set
    ''' it.
    ''' </summary>
    Private Sub ActivateItems(ByVal bProduct As Boolean, ByVal nRegValue As Integer)
        If bProduct = False Then
            grpRange.Visible = False
            grpString.Visible = False
            grpFormula.Visible = False
            grpAdjustment.Visible = False
            grpInternalDataTool.Visible = False
            grpPartsManagement.Visible = False
            grpExternalDataTool.Visible = False
            grpActivation.Visible = True
        Else
            grpRange.Visible = True
            grpString.Visible = True
            grpFormula.Visible = True
            grpAdjustment.Visible = True
            grpInternalDataTool.Visible = True
            grpPartsManagement.Visible = True
            grpExternalDataTool.Visible = True

            Select Case nRegValue
                Case 0
                    grpActivation.Visible = True
                    btnTrial.Visible = False
                Case 1
                    grpActivation.Visible = False
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Replaces the whole settings file with a root holding only a "Products" element whose value
    ''' attribute is the encrypted constant. m_sSysSettingsFile must already be set.
    ''' </summary>
    Private Sub InitSystemSettingsFile()
        Dim fendaNix As New evnobex.fendaNix
        fendaNix.CreateElement(fendaNix.ElementRoot, "Products")
        fendaNix.AddAttribute("value", SETTINGS_ENCRYPTED_PRODUCT_XML)
        fendaNix.Save(m_sSysSettingsFile)
    End Sub


    Private Sub btnFolderExplorer_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnAnalyzeFolder.Click
        Dim selectFolder As New FolderBrowserDialog
        selectFolder.Description = "フォルダを指定してください。"
        'ルートフォルダを指定する
        selectFolder.RootFolder = Environment.SpecialFolder.Desktop

        'デフォルトのディレクトリを指定する
        Dim sDefFolder As String
        sDefFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Dim sFolder As String
        sFolder = ""
        ' A cell holding an existing directory path becomes the dialog's starting folder; any
        ' other value falls back to the Documents folder.
        If Not Globals.ThisAddIn.Application.ActiveCell.Value2 Is Nothing Then
            sFolder = Globals.ThisAddIn.Application.ActiveCell.Value2
            If System.IO.Directory.Exists(sFolder) Then
                sDefFolder = sFolder
            End If
        End If
        selectFolder.SelectedPath = sDefFolder

        'ユーザーが新しいフォルダを作成できるようにする
        'デフォルトでTrue
        selectFolder.ShowNewFolderButton = False

        'ダイアログを表示する
        If selectFolder.ShowDialog() = DialogResult.OK Then
            'OKボタンがクリックされたとき、選択されたフォルダを表示する
            Dim wm As New frmWaitMessage
            wm.txbMessage.AppendText(vbCrLf & "表示中です。" & vbCrLf & "お待ちください。")
            wm.Show()
            ' Lets the wait form paint before screen updating is switched off and the long scan
            ' begins.
            Application.DoEvents()

            Globals.ThisAddIn.Application.ScreenUpdating = False

            Dim sNewSheetName As String = "フォルダ情報1"
            Dim nSerial As Integer = 1
            Dim bConfirm As Boolean = True

            ' Rescans every sheet after each rename. If "フォルダ情報1" and "フォルダ情報2" exist, the first
            ' pass yields 2, the second yields 3, and the third pass finds no clash.
            While bConfirm = True
                bConfirm = False
                For Each WS As Excel.Worksheet In Globals.ThisAddIn.Application.Worksheets
                    If WS.Name = sNewSheetName Then
                        nSerial = nSerial + 1
                        sNewSheetName = "フォルダ情報" & nSerial
                        bConfirm = True
                        Exit For
                    End If
                Next
                If bConfirm = False Then Exit While
            End While
            Dim WS1 As Excel.Worksheet = Globals.ThisAddIn.Application.Worksheets.Add
            WS1.Name = sNewSheetName

            ' BuildCellTree starts writing at row 2 and widens m_nMaxColumn as it goes; the loops
            ' below read both counters back.
            m_nRowCount = 2
            m_nMaxColumn = 2
            BuildCellTree(selectFolder.SelectedPath, 1)

            'Calc tree hierarchy sub-folder

            Dim nOffsetColumn As Integer = 5
            Dim rangeFolderCur As Excel.Range = Nothing
            Dim rangeFolderNext As Excel.Range = Nothing
            ' In each row, the first non-empty cell is taken as the folder name. The two cells to
            ' its right are moved into columns 5 and 6. For a name in column 2, column 3 goes to 5
            ' and column 4 goes to 6.
            For nRow As Integer = 2 To m_nRowCount
                For nCol As Integer = 1 To m_nMaxColumn
                    rangeFolderCur = WS1.Cells(nRow, nCol)
                    If Not rangeFolderCur.Value2 Is Nothing Then
                        rangeFolderCur = rangeFolderCur.Offset(0, 1)
                        rangeFolderNext = rangeFolderCur.Offset(0, 1)
                        CType(WS1.Cells(nRow, nOffsetColumn), Excel.Range).Value2 = rangeFolderCur.Value2
                        rangeFolderCur.Value2 = Nothing
                        CType(WS1.Cells(nRow, nOffsetColumn + 1), Excel.Range).Value2 = rangeFolderNext.Value2
                        rangeFolderNext.Value2 = Nothing
                        Exit For
                    End If
                Next
            Next
            CType(WS1.Columns(nOffsetColumn), Excel.Range).EntireColumn.AutoFit()
            Dim AllocationCells As Excel.Range = WS1.Cells(2, nOffsetColumn)
            Dim LastRowCells As Excel.Range = WS1.Cells(m_nRowCount, nOffsetColumn)
            WS1.Range(AllocationCells, LastRowCells).NumberFormatLocal = "#,##0"
            ' Deleting column 4 shifts the moved values from columns 5 and 6 into 4 and 5. That is
            ' why the headers below label 4 as the byte total and 5 as the full path. The number
            ' format applied above moves with the cells.
            WS1.Columns(4).Delete()
            WS1.Cells(1, 1).Value2 = "指定フォルダ"
            WS1.Cells(1, 2).Value2 = "サブフォルダ"
            CType(WS1.Cells(1, 4), Excel.Range).Value2 = "合計バイト数"
            CType(WS1.Cells(1, 5), Excel.Range).Value2 = "フルパス"

            'Sort work-folder
            Dim SortTableAddress As Excel.Range = WS1.Cells(m_nRowCount, 5)
            ' Rows 3 onward in columns B to E are sorted by the byte total in D, largest first,
            ' with no header row. This keeps row 2 and column A in place.
            WS1.Range(WS1.Cells(3, 2), SortTableAddress).Sort(WS1.Cells(3, 4), Excel.XlSortOrder.xlDescending, , , Excel.XlSortOrder.xlAscending, , Excel.XlSortOrder.xlAscending, Excel.XlYesNoGuess.xlNo, , , Excel.XlSortOrientation.xlSortColumns, Excel.XlSortMethod.xlPinYin, Excel.XlSortDataOption.xlSortNormal, Excel.XlSortDataOption.xlSortNormal, Excel.XlSortDataOption.xlSortNormal)
            ' Adds a pie chart 400 points from the left and 10 from the top, sized 300 by 200. Its
            ' labels are the column B subfolder names and its values are the column D totals, from
            ' row 3 to m_nRowCount - 1.
            Dim WSChart As Excel.Chart = WS1.ChartObjects().Add(400, 10, 300, 200).Chart
            Dim RangeFolder As Excel.Range = WS1.Cells(3, 2)
            Dim LastRangeFolder As Excel.Range = WS1.Cells(m_nRowCount - 1, 2)
            Dim RangeFolderData As Excel.Range = WS1.Cells(3, 4)
            Dim LastRangeFolderData As Excel.Range = WS1.Cells(m_nRowCount - 1, 4)
            Dim Range1 As Excel.Range = WS1.Range(RangeFolder, LastRangeFolder)
            Dim Range2 As Excel.Range = WS1.Range(RangeFolderData, LastRangeFolderData)
            Dim SourceDataRange As Excel.Range = Globals.ThisAddIn.Application.Union(Range1, Range2)
            WSChart.ChartType = Excel.XlChartType.xlPie
            WSChart.SetSourceData(SourceDataRange)

            Globals.ThisAddIn.Application.ScreenUpdating = True
            wm.Close()
        End If
    End Sub

End Class
