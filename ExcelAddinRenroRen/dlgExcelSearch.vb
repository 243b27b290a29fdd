' Runs a modeless search dialog over the active Excel workbook that finds cells, and optionally
' page header and footer text, by plain substring or by regular expression, and lists each hit as
' text, cell address and sheet name. The search handlers fill the result ListView, and the
' selection handlers read the address and sheet columns back to select the matching cells. Named
' regex patterns live in an XML file held by a fendaNix object; each combo box entry keeps its own
' XmlElement so it can be deleted from the file later. The file path must be set through sRegxFile
' before the form loads, because Load reads it.
Imports System.Text.RegularExpressions
Imports evnobex
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Results use three ListView columns in a fixed order (text, address, sheet). Later code reads
''' SubItems(1) as the address and SubItems(2) as the sheet name, so the column order must not
''' change.
''' </summary>
Public Class dlgExcelSearch

#Region "正規表現定義クラス"
    ''' <summary>
    ''' コンボボックスに設定する定義された正規表現クラス
    ''' </summary>
    ''' <remarks></remarks>
    Private Class cDefinedRegx

        Private m_sName As String       '名称
        Private m_sPattern As String    '正規表現パターン文字列
        ''' <summary>
        ''' Keeps the REGX element this entry was built from, so deleting the entry can detach
        ''' exactly that node from the XML document.
        ''' </summary>
        Private m_xmlElmDefine As Xml.XmlElement

        ' パターン名称を返す
        Public Overrides Function ToString() As String
            ' The combo box shows whatever ToString returns, so the list shows pattern names and
            ' not the raw expressions.
            Return m_sName
        End Function

        '名称
        Public ReadOnly Property sName() As String
            Get
                Return m_sName
            End Get
        End Property

        '正規表現パターン文字列
        Public ReadOnly Property sPattern() As String
            Get
                Return m_sPattern
            End Get
        End Property

        '定義xml
        Public ReadOnly Property xmlElmDefine() As Xml.XmlElement
            Get
                Return m_xmlElmDefine
            End Get
        End Property

        '初期化
        Public Sub New(ByVal sName As String _
                       , ByVal sPattern As String _
                       , ByVal xmlElmDefine As Xml.XmlElement)
            m_sName = sName
            m_sPattern = sPattern
            m_xmlElmDefine = xmlElmDefine
        End Sub
    End Class
#End Region

    '正規表現定義パターン内部ファイル
    Dim m_sRegxFile As String

    ''' <summary>
    ''' Must be assigned before the form is shown, because Load uses it both to test whether the
    ''' file exists and to load it.
    ''' </summary>
    WriteOnly Property sRegxFile() As String
        Set(ByVal value As String)
            m_sRegxFile = value
        End Set
    End Property

    '正規表現定義パターンのXmL
    Private p_fendaNixRegx As fendaNix

    '正規表現検索時のオプション
    Dim m_nRegxOption As Integer

    ''' <summary>
    ''' Owner is cast to frmWeToolControl, so the form has to be shown with that form as its owner.
    ''' The owner is told which form closed through its Name.
    ''' </summary>
    Private Sub dlgExcelSearch_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' 検索終了を通知
        Dim fmWeTool As frmWeToolControl
        fmWeTool = Me.Owner

        fmWeTool.CloseForm(Me.Name)
    End Sub


    ''' <summary>
    ''' Sets up the result columns, loads or creates the pattern file, fills the pattern combo box,
    ''' and seeds the query from the first selected cell.
    ''' </summary>
    Private Sub dlgExcelSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim chColName As ColumnHeader


        lblBookName.Text = ""

        ' 検索結果リストビュー列ヘッダー初期定義
        'セルテキスト列
        chColName = New ColumnHeader()
        chColName.Text = "セルテキスト"
        chColName.Width = 160
        lvResult.Columns.Add(chColName)
        'セル列
        chColName = New ColumnHeader()
        chColName.Text = "セル"
        chColName.Width = 80
        lvResult.Columns.Add(chColName)
        'ワークシート列
        chColName = New ColumnHeader()
        chColName.Text = "ワークシート"
        chColName.Width = 100
        lvResult.Columns.Add(chColName)

        '正規表現定義リストの設定
        p_fendaNixRegx = New fendaNix
        ' DefaultFileName is set before the missing-file branch because that branch calls Save
        ' with no path.
        p_fendaNixRegx.DefaultFileName = m_sRegxFile
        'ファイルが存在しない場合は既定値を作成して保存
        If IO.File.Exists(m_sRegxFile) = False Then
            ' A missing file is first seeded with the built-in patterns and written out, so the
            ' Load that follows always has a file to read.
            Call CreateDefaultPattern(p_fendaNixRegx)
            p_fendaNixRegx.Save()
        End If
        p_fendaNixRegx.Load(m_sRegxFile)

        Dim xmlElmRegxes As Xml.XmlNodeList
        Dim xmlElm As Xml.XmlElement
        Dim reDefine As cDefinedRegx
        Dim sName As String
        Dim sPattern As String

        ' 正規表現定義リストの設定
        xmlElmRegxes = p_fendaNixRegx.ElementRoot.SelectNodes("REGX")
        ' Each REGX child of the root becomes one combo entry. An element without a name or value
        ' attribute gets an empty string from GetAttribute, not an error.
        For Each xmlElm In xmlElmRegxes
            sName = xmlElm.GetAttribute("name")
            sPattern = xmlElm.GetAttribute("value")
            reDefine = New cDefinedRegx(sName, sPattern, xmlElm)
            cbxRegx.Items.Add(reDefine)
        Next

        ' 検索対象の初期値設定 = 現在のシート
        rbtnActiveWorksheet.Select()

        ' 検索語の初期値設定
        Dim rngCell As Excel.Range
        ' Only the first cell of the selection is used. An empty cell leaves the query box as it
        ' was.
        rngCell = Globals.ThisAddIn.Application.Selection(1)
        If rngCell.Value2 Is Nothing = False Then
            txbQueryStrings.Text = rngCell.Value2
        End If

        ' Keeps the modeless dialog above the Excel window while the user works in the sheet.
        Me.TopMost = True       ' マルチディスプレイに対応
        cAddinUtility.LocateCenter(Me)
    End Sub

    ''' <summary>
    ''' Writes the seven built-in REGX elements. AddAttribute takes no element argument, so each
    ''' name and value pair is written right after the CreateElement it belongs to, and the order of
    ''' these calls matters.
    ''' </summary>
    Private Sub CreateDefaultPattern(ByVal pFendaNixDefine As fendaNix)
        pFendaNixDefine.CreateElement(pFendaNixDefine.ElementRoot, "REGX")
        pFendaNixDefine.AddAttribute("name", "メールアドレス")
        pFendaNixDefine.AddAttribute("value", "\A[A-Z0-9._%+-]+@[A-Z0-9.-]+\.[A-Z]{2,4}\z")

        pFendaNixDefine.CreateElement(pFendaNixDefine.ElementRoot, "REGX")
        pFendaNixDefine.AddAttribute("name", "電話番号(ハイフン付)")
        pFendaNixDefine.AddAttribute("value", "\A0\d{1,4}-\d{1,4}-\d{4}\z")

        pFendaNixDefine.CreateElement(pFendaNixDefine.ElementRoot, "REGX")
        pFendaNixDefine.AddAttribute("name", "〒（ハイフン付）")
        pFendaNixDefine.AddAttribute("value", "\A\d\d\d-\d\d\d\d\z")

        pFendaNixDefine.CreateElement(pFendaNixDefine.ElementRoot, "REGX")
        pFendaNixDefine.AddAttribute("name", "URL")
        pFendaNixDefine.AddAttribute("value", "\As?https?://[-_.!~*'()a-zA-Z0-9;/?:@&=+$,%#]+\z")

        pFendaNixDefine.CreateElement(pFendaNixDefine.ElementRoot, "REGX")
        pFendaNixDefine.AddAttribute("name", "ファイルパス")
        pFendaNixDefine.AddAttribute("value", "\A[a-z]:\\[^/:*?""<>|\r\n]")

        pFendaNixDefine.CreateElement(pFendaNixDefine.ElementRoot, "REGX")
        pFendaNixDefine.AddAttribute("name", "IPアドレス")
        pFendaNixDefine.AddAttribute("value", "\A(?:(?:25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\.){3}(?:25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\z")

        pFendaNixDefine.CreateElement(pFendaNixDefine.ElementRoot, "REGX")
        pFendaNixDefine.AddAttribute("name", "クレジットカード")
        pFendaNixDefine.AddAttribute("value", "\A((4\d{3})|(5[1-5]\d{2})|(6011))([- ])?\d{4}([- ])?\d{4}([- ])?\d{4}|3[4,7]\d{13}\z")

    End Sub

    '表示時のフォーカス
    Private Sub dlgExcelSearch_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txbQueryStrings.Focus()
    End Sub

    ''' <summary>
    ''' Copies the first selected cell's Value2 into the query box, the same way Load does when the
    ''' form opens.
    ''' </summary>
    Private Sub pbxGetCellValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxGetCellValue.Click
        Dim rngCell As Excel.Range
        rngCell = Globals.ThisAddIn.Application.Selection(1)
        If rngCell.Value2 Is Nothing = False Then
            txbQueryStrings.Text = rngCell.Value2
        End If
    End Sub

    ''' <summary>
    ''' Clears old results, then searches the scope picked by the radio buttons, using plain or
    ''' regex rules according to the open tab. The form title records the query, and the first hit
    ''' is selected.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        '検索ボタン押下
        Dim evnobexRet As evnobexReturns

        '検索結果クリア
        lvResult.Items.Clear()

        'タブ毎に検索処理を実行
        Select Case TabControl1.SelectedTab.Name
            ' A Select Case True runs the first branch whose radio button is checked. The header
            ' and footer option only applies here to the current-sheet case; the all-sheets search
            ' checks it for each sheet itself, and a selection search never includes it.
            Case "tpNormal" '一般検索条件
                '検索ベースとなる範囲（スコープ）
                Select Case True
                    Case rbtnActiveWorksheet.Checked '現在のワークシート
                        Call SearchRange(Globals.ThisAddIn.Application.ActiveSheet.UsedRange)
                        'ヘッダー・フッターの検索オプションがONの場合、ヘッダー・フッターも処理
                        If ckbxHeadFooter.Checked = True Then
                            Call SearchHeaderFooter(Globals.ThisAddIn.Application.ActiveSheet)
                        End If
                    Case rbtnAllWorksheet.Checked '全てのワークシート
                        Call SearchAllSheet()
                    Case rbtnRange.Checked '選択範囲
                        Call SearchRange(Globals.ThisAddIn.Application.Selection)
                    Case Else
                End Select
                'フォームタイトルに検索条件を説明
                Me.Text = "検索 - " & txbQueryStrings.Text

            Case "tpRegularExpression" '正規表現検索条件
                Dim sPattern As String
                Dim rePattern As cDefinedRegx

                Select Case True
                    Case rbtnActiveWorksheet.Checked '現在のワークシート
                        ' A bad pattern fails on the first non-empty cell, so the error box shows
                        ' once and the search stops before headers and the title are touched.
                        evnobexRet = SearchRangeRegX(Globals.ThisAddIn.Application.ActiveSheet.UsedRange)
                        If evnobexRet.Code <> 0 Then
                            MsgBox(evnobexRet.ErrorMessages(0), MsgBoxStyle.Critical, "正規表現検索")
                            Exit Sub
                        End If
                        'ヘッダー・フッターの検索オプションがONの場合、ヘッダー・フッターも処理
                        If ckbxHeadFooter.Checked = True Then
                            Call SearchHeaderFooterRegX(Globals.ThisAddIn.Application.ActiveSheet)
                        End If
                    Case rbtnAllWorksheet.Checked '全てのワークシート
                        ' This branch shows its own error message, so its return is not checked
                        ' here.
                        Call SearchAllSheetRegX()
                    Case rbtnRange.Checked '選択範囲
                        evnobexRet = SearchRangeRegX(Globals.ThisAddIn.Application.Selection)
                        If evnobexRet.Code <> 0 Then
                            MsgBox(evnobexRet.ErrorMessages(0), MsgBoxStyle.Critical, "正規表現検索")
                            Exit Sub
                        End If
                End Select
                'フォームタイトルに検索条件を説明
                sPattern = txbQueryStrings.Text
                ' If the query text exactly equals a stored pattern, the title shows that
                ' pattern's name instead of the expression.
                rePattern = ExistPattern(sPattern)
                If rePattern Is Nothing = False Then
                    sPattern = rePattern.sName
                End If
                Me.Text = "検索 - パターン：" & sPattern
        End Select

        ' 検索結果リストビュー上を先頭セルを選択し表示
        lblBookName.Text = Globals.ThisAddIn.Application.ActiveWorkbook.Name
        ' The book name is saved after every search, even one with no hits, because select-all
        ' later activates the workbook by this name.
        If lvResult.Items.Count > 0 Then
            ' Selecting the first hit in the list selects its cell on its own sheet, as a click on
            ' it does; a header or footer hit selects no cell.
            lvResult.Items(0).Selected = True
        Else
            MsgBox("指定されたテキストは見つかりませんでした。", MsgBoxStyle.Information, "検索")
        End If

    End Sub

    ''' <summary>
    ''' セル通常検索処理
    ''' </summary>
    ''' <param name="rngSearch">　検索対象範囲</param>
    ''' <remarks></remarks>
    Private Sub SearchRange(ByVal rngSearch As Excel.Range)
        ' Plain search over one range with Excel's Find and FindNext, matching part of the
        ' displayed values. Each hit adds a row with the cell text, its relative A1 address, and
        ' the sheet of the searched range.
        Dim rngFind As Excel.Range
        Dim sFirstAddress As String
        Dim lvItem As ListViewItem
        Dim bMatchCase As Boolean
        Dim bMatchByte As Boolean

        ' 単一かつ半角と全角を区別する無いのユースケースもあるため、Selection対応に変更
        bMatchCase = Not ckbxMatchCase.Checked  ' 大文字と小文字は区別しない
        bMatchByte = Not ckbxMatchByte.Checked     ' 半角と全角は区別しない

        ' Arguments in order: what, after (default), LookIn values, LookAt part, order (default),
        ' direction next, MatchCase, MatchByte, SearchFormat False.
        rngFind = rngSearch.Find(txbQueryStrings.Text, , Excel.XlFindLookIn.xlValues _
                                 , Excel.XlLookAt.xlPart _
                                 , , Excel.XlSearchDirection.xlNext, bMatchCase, bMatchByte, False)
        If rngFind Is Nothing = False Then
            '初出現位置の表現を取得
            sFirstAddress = rngFind.Address(False, False, Excel.XlReferenceStyle.xlA1)

            ' 検索項目
            lvItem = lvResult.Items.Add(rngFind.Text)
            ' セル
            lvItem.SubItems.Add(sFirstAddress)
            'ワークシート
            lvItem.SubItems.Add(rngSearch.Worksheet.Name)

            ' FindNext wraps around the range, so the loop ends when it returns to the first
            ' address. For example, with hits in A1 and C5, Find returns A1, FindNext returns C5
            ' and then A1, and the loop stops with two rows listed.
            Do
                rngFind = rngSearch.FindNext(rngFind)
                ' 見つからない場合終了
                If rngFind Is Nothing Then
                    Exit Do
                Else
                    ' 初出現時点のセルに戻ったら終了
                    If rngFind.Address(False, False, Excel.XlReferenceStyle.xlA1) = sFirstAddress Then
                        Exit Do

                    Else
                        ' 検索項目
                        lvItem = lvResult.Items.Add(rngFind.Text)
                        ' セル
                        lvItem.SubItems.Add(rngFind.Address(False, False, Excel.XlReferenceStyle.xlA1))
                        'ワークシート
                        lvItem.SubItems.Add(rngSearch.Worksheet.Name)
                    End If

                End If
            Loop While rngFind.Address(False, False, Excel.XlReferenceStyle.xlA1) <> sFirstAddress
        End If

    End Sub

    ''' <summary>
    ''' 正規表現セル検索
    ''' </summary>
    ''' <param name="rngSearch">検索範囲</param>
    ''' <remarks></remarks>
    Private Function SearchRangeRegX(ByVal rngSearch As Excel.Range) As evnobexReturns
        ' Tests every non-empty cell of the range against the query as a regular expression. It
        ' returns Code 0 on success, or Code 100 with the exception message when the pattern
        ' cannot be used.
        Dim evnobexRet As evnobexReturns
        Dim rngFind As Excel.Range
        Dim lvItem As ListViewItem
        Dim sTarget As String
        Dim bMatch As Boolean

        evnobexRet = New evnobexReturns

        ' For Each over a Range visits every single cell, so a large UsedRange is read one cell at
        ' a time.
        For Each rngFind In rngSearch
            ' Only cells with a value are tested. The match runs on Text, the displayed string, so
            ' a cell holding 0.5 formatted as a percentage is tested as "50%".
            If rngFind.Value2 Is Nothing = False Then
                'ターゲット文字列（セル）を取得
                sTarget = rngFind.Text

                'Regex.IsMatch()に設定するオプションを生成
                Dim iOption As RegexOptions
                ' The stored option bits are taken as the base, and a checked case box adds
                ' IgnoreCase. Here, unlike the plain search, checked means case-insensitive in the
                ' same way.
                iOption = m_nRegxOption
                If ckbxMatchCase.Checked = True Then
                    ''大文字と小文字を区別しない場合、IgnoreCaseオプション追加
                    iOption = iOption Or RegexOptions.IgnoreCase
                End If

                'パターンにマッチするか
                Try
                    ' An empty query is a valid pattern that matches any string, so every
                    ' non-empty cell would be listed.
                    bMatch = Regex.IsMatch(sTarget, txbQueryStrings.Text, iOption)
                    If bMatch = True Then
                        ' 検索項目
                        lvItem = lvResult.Items.Add(sTarget)
                        ' セル
                        lvItem.SubItems.Add(rngFind.Address(False, False, Excel.XlReferenceStyle.xlA1))
                        'ワークシート
                        lvItem.SubItems.Add(rngSearch.Worksheet.Name)
                    End If
                Catch ex As Exception
                    ' The function returns on the first exception. Rows added before it stay in
                    ' the list, and the caller shows only the first message.
                    evnobexRet.Code = 100
                    evnobexRet.AddErrorMessage(ex.Message)      '正規表現パターンエラー
                    Return evnobexRet           'パターンエラーは大量に出力されるため処理中断
                End Try
            End If
        Next

        Return evnobexRet
    End Function

    ''' <summary>
    ''' オブジェクトのヘッダフッター検索
    ''' </summary>
    ''' <param name="ws">検索対象のワークシート</param>
    ''' <remarks></remarks>
    Private Sub SearchHeaderFooter(ByVal ws As Excel.Worksheet)
        ' Checks the six header and footer sections with String.IndexOf, which is always
        ' case-sensitive and ignores both checkboxes. Each hit is listed with a two-letter code (H
        ' or F, then L, C or R) in the address column.
        Dim lvItem As ListViewItem
        Dim sHeaderFooter As String


        ' ヘッダー 左部
        sHeaderFooter = ws.PageSetup.LeftHeader
        ' IndexOf returns 0 for an empty query, so an empty search lists all six sections,
        ' including empty ones.
        If sHeaderFooter.IndexOf(txbQueryStrings.Text) > -1 Then
            ' 検索項目
            lvItem = lvResult.Items.Add(sHeaderFooter)

            ' セル
            lvItem.SubItems.Add("HL")

            'ワークシート
            lvItem.SubItems.Add(ws.Name)
        End If

        ' ヘッダー 中央部
        sHeaderFooter = ws.PageSetup.CenterHeader
        If sHeaderFooter.IndexOf(txbQueryStrings.Text) > -1 Then
            ' 検索項目
            lvItem = lvResult.Items.Add(sHeaderFooter)

            ' セル
            lvItem.SubItems.Add("HC")
            'ワークシート
            lvItem.SubItems.Add(ws.Name)
        End If

        ' ヘッダー 右部
        sHeaderFooter = ws.PageSetup.RightHeader
        If sHeaderFooter.IndexOf(txbQueryStrings.Text) > -1 Then
            ' 検索項目
            lvItem = lvResult.Items.Add(sHeaderFooter)

            ' セル
            lvItem.SubItems.Add("HR")
            'ワークシート
            lvItem.SubItems.Add(ws.Name)
        End If

        ' フッター 左部
        sHeaderFooter = ws.PageSetup.LeftFooter
        If sHeaderFooter.IndexOf(txbQueryStrings.Text) > -1 Then
            ' 検索項目
            lvItem = lvResult.Items.Add(sHeaderFooter)

            ' セル
            lvItem.SubItems.Add("FL")
            'ワークシート
            lvItem.SubItems.Add(ws.Name)
        End If

        ' フッター 中央部
        sHeaderFooter = ws.PageSetup.CenterFooter
        If sHeaderFooter.IndexOf(txbQueryStrings.Text) > -1 Then
            ' 検索項目
            lvItem = lvResult.Items.Add(sHeaderFooter)

            ' セル
            lvItem.SubItems.Add("FC")
            'ワークシート
            lvItem.SubItems.Add(ws.Name)
        End If

        ' フッター 右部
        sHeaderFooter = ws.PageSetup.RightFooter
        If sHeaderFooter.IndexOf(txbQueryStrings.Text) > -1 Then
            ' 検索項目
            lvItem = lvResult.Items.Add(sHeaderFooter)

            ' セル
            lvItem.SubItems.Add("FR")
            'ワークシート
            lvItem.SubItems.Add(ws.Name)
        End If
    End Sub


    ''' <summary>
    ''' オブジェクトのヘッダフッター正規表現検索
    ''' </summary>
    ''' <param name="ws">検索対象のワークシート</param>
    ''' <remarks>例外エラーの場合、メッセージボックスに通知</remarks>
    Private Sub SearchHeaderFooterRegX(ByVal ws As Excel.Worksheet)
        ' Regex version of the header and footer check. It uses the same option bits as the cell
        ' search, and the same two-letter codes mark each section in the address column.
        Dim lvItem As ListViewItem
        Dim sTarget As String
        Dim bMatch As Boolean
        Dim iOption As RegexOptions

        ' ヘッダー 左部
        sTarget = ws.PageSetup.LeftHeader

        'Regex.IsMatch()に設定するオプションを生成
        iOption = m_nRegxOption
        If ckbxMatchCase.Checked = True Then
            ''大文字と小文字を区別しない場合、IgnoreCaseオプション追加
            iOption = iOption Or RegexOptions.IgnoreCase
        End If

        ' One Try covers all six sections, so an exception stops the checks for the sections that
        ' follow.
        Try
            bMatch = Regex.IsMatch(sTarget, txbQueryStrings.Text, iOption)
            If bMatch = True Then
                ' 検索項目
                lvItem = lvResult.Items.Add(sTarget)

                ' セル
                lvItem.SubItems.Add("HL")

                'ワークシート
                lvItem.SubItems.Add(ws.Name)
            End If

            ' ヘッダー 中央部
            sTarget = ws.PageSetup.CenterHeader
            bMatch = Regex.IsMatch(sTarget, txbQueryStrings.Text, iOption)
            If bMatch = True Then
                ' 検索項目
                lvItem = lvResult.Items.Add(sTarget)

                ' セル
                lvItem.SubItems.Add("HC")
                'ワークシート
                lvItem.SubItems.Add(ws.Name)
            End If

            ' ヘッダー 右部
            sTarget = ws.PageSetup.RightHeader
            bMatch = Regex.IsMatch(sTarget, txbQueryStrings.Text, iOption)
            If bMatch = True Then
                ' 検索項目
                lvItem = lvResult.Items.Add(sTarget)

                ' セル
                lvItem.SubItems.Add("HR")
                'ワークシート
                lvItem.SubItems.Add(ws.Name)
            End If

            ' フッター 左部
            sTarget = ws.PageSetup.LeftFooter
            bMatch = Regex.IsMatch(sTarget, txbQueryStrings.Text, iOption)
            If bMatch = True Then
                ' 検索項目
                lvItem = lvResult.Items.Add(sTarget)

                ' セル
                lvItem.SubItems.Add("FL")
                'ワークシート
                lvItem.SubItems.Add(ws.Name)
            End If

            ' フッター 中央部
            sTarget = ws.PageSetup.CenterFooter
            bMatch = Regex.IsMatch(sTarget, txbQueryStrings.Text, iOption)
            If bMatch = True Then
                ' 検索項目
                lvItem = lvResult.Items.Add(sTarget)

                ' セル
                lvItem.SubItems.Add("FC")
                'ワークシート
                lvItem.SubItems.Add(ws.Name)
            End If

            ' フッター 右部
            sTarget = ws.PageSetup.RightFooter
            bMatch = Regex.IsMatch(sTarget, txbQueryStrings.Text, iOption)
            If bMatch = True Then
                ' 検索項目
                lvItem = lvResult.Items.Add(sTarget)

                ' セル
                lvItem.SubItems.Add("FR")
                'ワークシート
                lvItem.SubItems.Add(ws.Name)
            End If
        Catch ex As Exception
            ' The error is only shown here and not returned, so the caller carries on with the
            ' next sheet.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "正規表現検索")
        End Try
    End Sub

    ''' <summary>
    ''' 全てのシートを検索
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SearchAllSheet()
        ' Searches the used range of every sheet, and its headers and footers when that option is
        ' on. Results from all sheets go into the same list.
        Dim ws As Excel.Worksheet

        ' Each item of Application.Sheets is read into a Worksheet variable, and its UsedRange is
        ' searched with the same rules as the single-sheet case.
        For Each ws In Globals.ThisAddIn.Application.Sheets

            ' 指定テキストの検索
            Call SearchRange(ws.UsedRange)

            'ヘッダー・フッターがON
            If ckbxHeadFooter.Checked = True Then
                Call SearchHeaderFooter(ws)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Regex search across every sheet. It stops at the first sheet whose cells give a pattern
    ''' error, after showing that error once.
    ''' </summary>
    Private Sub SearchAllSheetRegX()
        Dim ws As Excel.Worksheet
        Dim evnobexRet As evnobexReturns

        For Each ws In Globals.ThisAddIn.Application.Sheets
            ' 指定テキストの検索
            evnobexRet = SearchRangeRegX(ws.UsedRange)
            ' A pattern error would repeat on every sheet, so the loop ends on the first one; hits
            ' from earlier sheets remain listed.
            If evnobexRet.Code <> 0 Then
                MsgBox(evnobexRet.ErrorMessages(0), MsgBoxStyle.Critical, "正規表現検索")
                Return      'エラー検知で中断
            End If

            'ヘッダー・フッターがON
            If ckbxHeadFooter.Checked = True Then
                Call SearchHeaderFooterRegX(ws)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Handles both a change of selection and a mouse click, so clicking a row that is already
    ''' selected still selects its cells again.
    ''' </summary>
    Private Sub lvResult_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvResult.SelectedIndexChanged, lvResult.MouseClick
        If lvResult.SelectedItems.Count <> 0 Then
            Call SelectSearchResultCell()
        End If
    End Sub

    ''' <summary>
    ''' Selects in Excel the cells of every selected result row. Header and footer rows are skipped
    ''' because their code is not a cell address.
    ''' </summary>
    Private Sub SelectSearchResultCell()
        Dim itmResult As ListViewItem
        Dim rngUnionSelect As Excel.Range
        Dim rngSheetSingle As Excel.Range
        Dim sCell As String
        Dim sWorksheet As String
        Dim rngWorksheet As Excel.Range
        Dim bSelectFirst As Boolean

        ' The first usable row replaces Excel's selection. Each later row is joined to whatever is
        ' selected at that moment.
        rngUnionSelect = Nothing
        bSelectFirst = True
        For Each itmResult In lvResult.SelectedItems
            sCell = itmResult.SubItems(1).Text
            Select Case sCell
                Case "HL", "HC", "HR", "FL", "FC", "FR"
                ' ヘッダ、フッタの場合は無視
                Case Else

                    Try
                        sWorksheet = itmResult.SubItems(2).Text
                        ' The sheet is activated first because Range and Selection below both
                        ' refer to the active sheet.
                        Globals.ThisAddIn.Application.Worksheets(sWorksheet).Activate()

                        ' The current selection is read after the activation, so it belongs to the
                        ' sheet just activated.
                        rngWorksheet = Globals.ThisAddIn.Application.Selection
                        rngSheetSingle = Globals.ThisAddIn.Application.Application.Range(sCell)

                        If bSelectFirst = True Then
                            bSelectFirst = False
                            rngUnionSelect = rngSheetSingle
                        Else
                            ' If Union or any step before it throws, for example when rows come
                            ' from different sheets, the exception is caught and that row is
                            ' passed over.
                            rngUnionSelect = Globals.ThisAddIn.Application.Application.Union(rngWorksheet, rngSheetSingle)
                        End If
                        rngUnionSelect.Select()
                    Catch ex As Exception

                    End Try
            End Select
        Next
    End Sub

    Private Sub txbQueryStrings_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txbQueryStrings.MouseDoubleClick
        txbQueryStrings.SelectAll()
    End Sub

    Private Sub txbQueryStrings_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txbQueryStrings.GotFocus
        ' Selecting all text on focus and on double-click lets a new query replace the old one by
        ' typing.
        txbQueryStrings.SelectAll()
    End Sub

    ''' <summary>
    '''  選択している正規表現を検索語へ設定 
    '''  </summary>
    ''' <remarks></remarks>
    Private Sub btnSetToQueryStrings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetToQueryStrings.Click
        'パターン未選択ならReturn
        If cbxRegx.SelectedIndex < 0 Then
            MsgBox("設定するパターンを選択します。", MsgBoxStyle.Exclamation, "検索")
            Exit Sub
        End If

        ' The selected item is added as a cDefinedRegx, so this cast holds for every combo entry.
        Dim r As cDefinedRegx
        r = cbxRegx.SelectedItem
        txbQueryStrings.Text = r.sPattern
        ' The extra regex option bits go back to 0 whenever a stored pattern is copied in.
        m_nRegxOption = 0

    End Sub

    ''' <summary>
    ''' セル範囲を全て選択
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub pbxResultSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxResultSelectAll.Click
        ' Selects every listed cell in the searched workbook, one sheet at a time, then goes back
        ' to the sheet that was active at the start.
        Dim ws As Excel.Worksheet
        Dim li As ListViewItem
        Dim sWorksheet As String
        Dim sAddress As String
        Dim i As Integer
        Dim rngTarget As Excel.Range
        Dim rngTargetUnion As Excel.Range
        Dim lstWorksheet As List(Of String)
        Dim bExist As Boolean
        Dim sExist As String
        Dim bSelect As Boolean

        ' An empty result list stops here, before any workbook is activated.
        If lvResult.Items.Count <= 0 Then
            MsgBox("検索結果が0件のため範囲を選択できません。", MsgBoxStyle.Exclamation, "検索結果範囲選択")
            Exit Sub
        End If

        'ブック選択、存在しなければエラー
        Try
            ' The workbook is found by the name saved after the last search, so a book that was
            ' closed or renamed since gives the error message.
            Globals.ThisAddIn.Application.Workbooks(lblBookName.Text).Activate()
        Catch ex As Exception
            MsgBox("検索したブックがありません。", MsgBoxStyle.Critical, "検索結果範囲選択")
            Exit Sub
        End Try

        ' The sheet active at the start is remembered so it can be selected again at the end.
        ws = Globals.ThisAddIn.Application.ActiveSheet

        '対象シート名のユニークリスト生成
        lstWorksheet = New List(Of String)
        ' Builds a list of sheet names with no duplicates, in order of first appearance, leaving
        ' out sheets that no longer exist in the workbook.
        For Each li In lvResult.Items
            sWorksheet = li.SubItems(2).Text        'シート名
            'シート存在確認
            Try
                Dim test As Excel.Worksheet
                ' The lookup exists only to throw for a missing sheet; the value itself is not
                ' used.
                test = Globals.ThisAddIn.Application.Worksheets(sWorksheet)
            Catch ex As Exception
                '存在しなければ処理せず次へ
                Continue For
            End Try

            ' A linear scan over the list keeps each sheet name once. For rows on Sheet1, Sheet1,
            ' Sheet2 the list becomes Sheet1, Sheet2.
            bExist = False
            For Each sExist In lstWorksheet
                If sExist = sWorksheet Then
                    bExist = True
                    Exit For
                End If
            Next
            '未追加なら追加
            If bExist = False Then
                lstWorksheet.Add(sWorksheet)
            End If
        Next

        ' 検索結果によりブック、該当シート選択
        For Each sExist In lstWorksheet

            ' For each sheet, the listed addresses are joined into one Range. For example, A1 and
            ' B2 on Sheet1 become one two-cell selection, and header and footer rows add nothing.
            bSelect = True
            rngTargetUnion = Nothing
            For i = 0 To lvResult.Items.Count - 1
                li = lvResult.Items(i)
                sWorksheet = li.SubItems(2).Text
                sAddress = li.SubItems(1).Text

                If sWorksheet = sExist Then
                    Select Case sAddress
                        Case "HL", "HC", "HR", "FL", "FC", "FR"
                        ' ヘッダ、フッタの場合は無視
                        Case Else
                            ' The range is taken from the named sheet, so the join stays on one
                            ' sheet and Union does not mix sheets.
                            rngTarget = Globals.ThisAddIn.Application.Worksheets(sWorksheet).Range(sAddress)
                            If bSelect = True Then
                                bSelect = False
                                rngTargetUnion = rngTarget
                            Else
                                rngTargetUnion = Globals.ThisAddIn.Application.Application.Union(rngTargetUnion, rngTarget)
                            End If

                    End Select
                End If
            Next

            'アクティベートして選択
            Globals.ThisAddIn.Application.Worksheets(sExist).Select()
            ' A sheet with only header or footer hits is still selected, but no cells are selected
            ' on it.
            If rngTargetUnion IsNot Nothing Then
                rngTargetUnion.Select()
            End If
        Next

        ' Each sheet's cell selection stays in place; only the active sheet goes back to the one
        ' active at the start.
        ws.Select()
    End Sub


    'パターン追加
    Private Sub pbxRegxPatternAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxRegxPatternAdd.Click
        'パターンに一致するパターン名が定義されている場合（存在した場合）
        Dim re As cDefinedRegx
        ' Duplicates are checked by pattern text, not by name, so the same expression cannot be
        ' saved twice under different names.
        re = ExistPattern(txbQueryStrings.Text)
        If re Is Nothing = False Then
            MsgBox("「" & re.sName & "」として登録されています。", MsgBoxStyle.Exclamation, "正規表現パターン登録")
            Exit Sub
        End If

        ' The dialog gets the pattern to show, and the name typed in its txbName box is used once
        ' OK is returned.
        Dim dlg As New dlgExcelSearchPateernName
        dlg.sPattern = txbQueryStrings.Text
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'Xml保存
            p_fendaNixRegx.CreateElement(p_fendaNixRegx.ElementRoot, "REGX")
            p_fendaNixRegx.AddAttribute("name", dlg.txbName.Text)
            p_fendaNixRegx.AddAttribute("value", txbQueryStrings.Text)
            ' The new entry keeps xmlElmFocus, the element just created, so it can be removed
            ' later without reloading the file.
            re = New cDefinedRegx(dlg.txbName.Text, txbQueryStrings.Text, p_fendaNixRegx.xmlElmFocus)
            cbxRegx.Items.Add(re)
            ' The file is saved right away, so each added pattern is on disk even if the form
            ' closes.
            p_fendaNixRegx.Save()
        End If
    End Sub

    'パターン削除
    Private Sub pbxRegxPatternRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxRegxPatternRemove.Click
        'パターンが未定義ならエラー
        Dim re As cDefinedRegx
        Dim xmlElm As Xml.XmlElement

        ' The pattern to delete is found from the query text, which must exactly equal a stored
        ' expression. Picking a name in the combo box alone does not choose it.
        re = ExistPattern(txbQueryStrings.Text)
        If re Is Nothing Then
            MsgBox("登録されていません。", MsgBoxStyle.Exclamation, "正規表現パターン削除")
            Exit Sub
        End If

        'ノードの削除
        xmlElm = re.xmlElmDefine
        ' Removing the kept element from its parent takes it out of the document that Save then
        ' writes.
        xmlElm.ParentNode.RemoveChild(xmlElm)

        '要素の削除
        cbxRegx.Items.Remove(re)
        p_fendaNixRegx.Save()

    End Sub

    ''' <summary>
    ''' Returns the first combo entry whose expression exactly equals the given text, or Nothing if
    ''' no entry matches. Adding, deleting and naming the form title all use it.
    ''' </summary>
    Private Function ExistPattern(ByVal sPattern As String) As cDefinedRegx
        Dim reDefined As cDefinedRegx
        For Each reDefined In cbxRegx.Items
            If reDefined.sPattern = sPattern Then
                sPattern = reDefined.sName
                Return reDefined    '見つかった場合、名称を保持で設定ししreturn
            End If
        Next

        Return Nothing
    End Function

End Class
