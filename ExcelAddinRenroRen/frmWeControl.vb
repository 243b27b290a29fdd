' Dispatches object and command pairs to two lazily created child forms, and registers the current
' Excel selection as a reusable part in one of two encrypted whiteboard files under the user's
' application data folder. frmWeControl works out the data path once in its constructor. On the
' first Launch it hands that path to each child form, together with the settings and server keys
' and a product key code. Registration copies the selection, reads clipboard formats into a new
' fendaNix element and merges it into the decrypted library. It then re-encrypts and rewrites the
' file and asks an open child form to refresh its list. LocalClilpboard keeps an in-memory copy of
' a range with its row heights and column widths for pasting later, and Ribbon serves the ribbon
' XML from an embedded resource.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Text
Imports System.Xml
Imports evnobex
Imports Excel = Microsoft.Office.Interop.Excel
Imports Office = Microsoft.Office.Core

''' <summary>
''' Owns the two child forms and the whiteboard file paths, so that every form and every
''' registration uses the same data folder and keys.
''' </summary>
Public Class frmWeControl
    '------------------------- XMLデータファイル管理用定数定義 -----------------------------------
    ' 設定データの暗号化キー
    Private Const SETTINGS_ENCRYPT_KEY As String = "<SETTINGS_ENCRYPT_KEY>"
    ' 設定データの暗号化ソルト
    Private Const SETTINGS_ENCRYPT_SALT As String = "<SETTINGS_ENCRYPT_SALT>"
    ' サーバー送信データ暗号化キー
    Private Const SERVER_ENCRYPT_KEY As String = "<SERVER_ENCRYPT_KEY>"
    ' サーバー送信データ暗号化ソルト
    Private Const SERVER_ENCRYPT_SALT As String = "<SERVER_ENCRYPT_SALT>"
    ' プロダクトキーコード
    Private Const SETTINGS_PRODUCT_KEY_CODE_EXCEL As String = "EAIC"
    ''' <summary>
    ''' The four-character code passed to the auto-shape form, in the same way that the EAIC code
    ''' goes to the clip-Excel form.
    ''' </summary>
    Private Const SETTINGS_PRODUCT_KEY_CODE_AUTOSHAPE As String = "EAIA"

    '------------------ パネル処理・サービス管理サーバ通信 変数定義 ----------------------------
    ' ローカルコンピュータのデータパス
    Private Const WHITE_BOARD_CLIPEXCEL As String = "\ExcelWhiteboardClipExcel"

    '------------------ パネル処理・サービス管理サーバ通信 変数定義 ----------------------------
    Private m_CLEXfrmClipExcel As CLEXfrmClipExcel
    ''' <summary>
    ''' Copied from the constants so that the same key and salt can go to both child forms and to
    ''' every welleTra3DES instance built here; the whiteboard files and the Products setting are
    ''' decrypted with this pair.
    ''' </summary>
    Private m_sPassword As String = SETTINGS_ENCRYPT_KEY
    Private m_sSalt As String = SETTINGS_ENCRYPT_SALT
    Private m_sServerPassword As String = SERVER_ENCRYPT_KEY
    Private m_sServerSalt As String = SERVER_ENCRYPT_SALT
    ''' <summary>
    ''' Set once in the constructor and used as the base for the settings file and for both
    ''' whiteboard files.
    ''' </summary>
    Private m_sDataPath As String
    Private m_sWhiteboardFileExcel As String
    Private m_sWhiteboardFileAutoShape As String
    Private m_ATSPfrmWeAutoShape As ATSPfrmWeAutoShape

    ''' <summary>
    ''' The folder is created before any path is derived from it, so later reads and writes can
    ''' assume it exists; Directory.CreateDirectory also creates any missing parent folders.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' データパスの設定
        m_sDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        m_sDataPath += "\WeOfficeAddin\Excel"
        If Directory.Exists(m_sDataPath) = False Then Directory.CreateDirectory(m_sDataPath)
        ' The whiteboard names are appended with no extension, so each file is the folder plus
        ' \ExcelWhiteboardClipExcel or \ExcelWhiteboardAutoShape.
        m_sWhiteboardFileExcel = m_sDataPath + WHITE_BOARD_CLIPEXCEL
        m_sWhiteboardFileAutoShape = m_sDataPath + "\ExcelWhiteboardAutoShape"

        ' 初期化
        m_CLEXfrmClipExcel = Nothing
        m_ATSPfrmWeAutoShape = Nothing
        ' Add any initialization after the InitializeComponent() call.
        cAddinUtility.LocateCenter(Me)
    End Sub

    ''' <summary>
    ''' sObject picks the form family and sCommand the action; unknown values of either fall through
    ''' to Case Else and do nothing.
    ''' </summary>
    Public Sub Execute(ByVal sObject As String, ByVal sCommand As String)
        Select Case sObject
            Case "WeClipExcel"
                Select Case sCommand
                    Case "Launch"
                        ' Only the first Launch builds the form and pushes keys, product code and
                        ' paths into it before showing it owned by this form; later Launch calls
                        ' just re-show a hidden instance and bring it to the front.
                        If m_CLEXfrmClipExcel Is Nothing Then
                            m_CLEXfrmClipExcel = New CLEXfrmClipExcel
                            m_CLEXfrmClipExcel.Password = m_sPassword
                            m_CLEXfrmClipExcel.Salt = m_sSalt
                            m_CLEXfrmClipExcel.ServerPassword = m_sServerPassword
                            m_CLEXfrmClipExcel.ServerSalt = m_sServerSalt
                            m_CLEXfrmClipExcel.ProductKeyCode = SETTINGS_PRODUCT_KEY_CODE_EXCEL
                            m_CLEXfrmClipExcel.DataPath = m_sDataPath
                            m_CLEXfrmClipExcel.WhiteBoardFile = m_sWhiteboardFileExcel
                            m_CLEXfrmClipExcel.Show(Me)
                        Else
                            If m_CLEXfrmClipExcel.Visible = False Then m_CLEXfrmClipExcel.Show()
                            m_CLEXfrmClipExcel.Activate()
                        End If
                        Exit Select
                    ' Registration runs whether or not the clip-Excel form has been launched; the
                    ' list refresh happens only if the form exists.
                    Case "AddExcelParts"
                        ExcelAddParts()
                        Exit Select
                    Case "Hide"
                        ' Hide and Show do nothing until Launch has created the form.
                        If m_CLEXfrmClipExcel Is Nothing = False Then
                            m_CLEXfrmClipExcel.Hide()
                        End If
                        Exit Select
                    Case "Show"
                        If m_CLEXfrmClipExcel Is Nothing = False Then
                            m_CLEXfrmClipExcel.Show()
                        End If
                        Exit Select
                    Case Else
                        Exit Select
                End Select
                Exit Select
            Case "WeAutoShape"
                Select Case sCommand
                    Case "Launch"
                        If m_ATSPfrmWeAutoShape Is Nothing Then
                            ' Gets the auto-shape product code and whiteboard file; every other
                            ' value passed matches the clip-Excel form.
                            m_ATSPfrmWeAutoShape = New ATSPfrmWeAutoShape
                            m_ATSPfrmWeAutoShape.Password = m_sPassword
                            m_ATSPfrmWeAutoShape.Salt = m_sSalt
                            m_ATSPfrmWeAutoShape.ServerPassword = m_sServerPassword
                            m_ATSPfrmWeAutoShape.ServerSalt = m_sServerSalt
                            m_ATSPfrmWeAutoShape.ProductKeyCode = SETTINGS_PRODUCT_KEY_CODE_AUTOSHAPE
                            m_ATSPfrmWeAutoShape.DataPath = m_sDataPath
                            m_ATSPfrmWeAutoShape.WhiteBoardFile = m_sWhiteboardFileAutoShape
                            m_ATSPfrmWeAutoShape.Show(Me)
                        Else
                            If m_ATSPfrmWeAutoShape.Visible = False Then m_ATSPfrmWeAutoShape.Show()
                            m_ATSPfrmWeAutoShape.Activate()
                        End If
                        Exit Select
                    Case "AddAutoShape"
                        AutoShapeAddParts()
                        Exit Select
                    Case "Hide"
                        If m_ATSPfrmWeAutoShape Is Nothing = False Then
                            m_ATSPfrmWeAutoShape.Hide()
                        End If
                        Exit Select
                    Case "Show"
                        If m_ATSPfrmWeAutoShape Is Nothing = False Then
                            m_ATSPfrmWeAutoShape.Show()
                        End If
                        Exit Select
                    Case Else
                        Exit Select
                End Select
                Exit Select
            Case Else
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Drops the form reference, so the next Launch builds and configures a fresh instance instead
    ''' of re-showing the old one.
    ''' </summary>
    Public Sub ExcelClearReferer()
        m_CLEXfrmClipExcel = Nothing
    End Sub

    ''' <summary>
    ''' Returns True only when every check passes: the settings file exists, Products decrypts with
    ''' code 0, the stored volume serial matches this machine, the product key starts with EAIC and
    ''' the expiry date is not yet past.
    ''' </summary>
    Private Function IsActivateExcel() As Boolean
        Dim bReturn As Boolean
        Dim evnobexSet As evnobexSettings
        Dim evnobexAct As cActivation
        Dim sVolumeSerial As String
        Dim sSetting As String
        Dim sData As String
        Dim hsReturn As evnobexReturns

        sSetting = m_sDataPath + "\SystemSettingsClipExcel.xml"
        bReturn = False
        If IO.File.Exists(sSetting) = True Then
            evnobexAct = New cActivation(m_sPassword)
            evnobexSet = New evnobexSettings(sSetting)

            ' 暗号化されたデータを取得する。
            sData = evnobexSet.GetValue("Products")

            ' 取得された設定データは暗号化されている
            If sData.Length > 0 Then
                ' Decryption fills the sSetting fields on evnobexAct, which is why the checks
                ' below read them from the same object.
                hsReturn = evnobexAct.DecryptSettingData(sData, m_sPassword, m_sSalt)
                If hsReturn.Code = 0 Then
                    ' ボリュームシリアルナンバーの固定情報を取得する。
                    sVolumeSerial = evnobexAct.GetOSVolumeSerial()

                    ' ボリュームシリアルナンバーが一致することを確認する。
                    If evnobexAct.sSettingOSVolumeSerial = sVolumeSerial Then
                        ' プロダクトキーコードが最初に有効に設定されていることを確認する。
                        If evnobexAct.sSettingProductKey.Length > 4 AndAlso evnobexAct.sSettingProductKey.Substring(0, 4) = SETTINGS_PRODUCT_KEY_CODE_EXCEL Then
                            ' 現在の日付が有効期間内であることを確認する。
                            If evnobexAct.dSettingExpiredDate >= Today Then
                                bReturn = True
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Return bReturn
    End Function

    ''' <summary>
    ''' Appends the copied range as a new Spreadsheet element to the clip-Excel whiteboard library
    ''' and rewrites the encrypted file.
    ''' </summary>
    Private Sub ExcelAddParts()
        Dim fendaNix As New fendaNix
        Dim evnobexRet As evnobexReturns
        Dim evnobexCry As ICryptor
        Dim sXml As String
        Dim oStream As StreamReader
        Dim oStreamW As StreamWriter
        Dim xmlPart As XmlElement
        Dim xmlAdd As XmlElement

        ' 登録ファイルの読込み
        If IO.File.Exists(m_sWhiteboardFileExcel) Then
            ' The file holds Base64 ciphertext written with the same shift_jis encoding further
            ' down, so reading and writing stay symmetric.
            oStream = New StreamReader(m_sWhiteboardFileExcel, Encoding.GetEncoding("shift_jis"))
            sXml = oStream.ReadToEnd
            oStream.Close()

            ' WhiteBoradデータを復号化
            evnobexCry = New welleTra3DES(m_sPassword, 192, 64, m_sSalt)
            evnobexCry.Decrypt(sXml)

            ' If the file is missing or decryption returns a nonzero code, fendaNix keeps the
            ' document it was constructed with, and the new part is added to that.
            If evnobexCry.Result.Code = 0 Then
                sXml = evnobexCry.SourceTextPlane
                fendaNix.xmlDocument.LoadXml(sXml)
            End If
        End If

        ' 登録数のチェック　プレーヤのみ
        If IsActivateExcel() = False Then
            ' The limit counts the Spreadsheet parts already in the library, so an unlicensed user
            ' can hold at most 20. When no library file exists, the count comes from a freshly
            ' created fendaNix.
            If fendaNix.ElementRoot.SelectNodes("Spreadsheet").Count >= 20 Then
                MsgBox("プレイヤーでのホワイトボードへの登録は20個までです。", MsgBoxStyle.Critical, "ホワイトボード登録")
                Exit Sub
            End If
        End If

        ' クリップボードにコピー
        CType(Globals.ThisAddIn.Application.Selection, Excel.Range).Copy()
        ' Excelシェイプの登録情報の作成
        evnobexRet = ExcelCreatePartsXmlDoc()

        ' Excelシェイプ登録情報の取得成功
        Globals.ThisAddIn.Application.Application.CutCopyMode = 0
        ' A nonzero code (100 for no image or no stream, -1 for no XML Spreadsheet format) leaves
        ' the library untouched and shows no message.
        If evnobexRet.Code = 0 Then
            xmlPart = CType(CType(evnobexRet.Value, fendaNix).ElementRoot.SelectSingleNode("Spreadsheet"), XmlElement)
            ' ImportNode copies the element, with its CELL_SIZE children, into the library
            ' document; it has to be imported before it can be appended there.
            xmlAdd = CType(fendaNix.xmlDocument.ImportNode(xmlPart, True), XmlElement)
            fendaNix.ElementRoot.AppendChild(xmlAdd)

            ' whiteboradデータの暗号化
            sXml = fendaNix.xmlDocument.OuterXml
            ' Uses the same key, salt and numeric arguments as the decryption above, so the file
            ' can be read back by the next call.
            evnobexCry = New welleTra3DES(m_sPassword, 192, 64, m_sSalt)
            evnobexCry.Encrypt(sXml)
            ' If encryption fails, nothing is written, yet the refresh and the success message
            ' below still run.
            If evnobexCry.Result.Code = 0 Then
                Try
                    oStreamW = New StreamWriter(m_sWhiteboardFileExcel, False, Encoding.GetEncoding("shift_jis"))
                    Using oStreamW
                        oStreamW.Write(evnobexCry.EncryptedSourceBase64)
                        oStreamW.Close()
                    End Using
                Catch ex As Exception
                    MsgBox("ホワイトボードファイルに書き込めませんでした。", MsgBoxStyle.Critical, "シート部品登録")
                    Exit Sub
                End Try
            End If

            ' 表示の更新
            If m_CLEXfrmClipExcel Is Nothing = False Then
                m_CLEXfrmClipExcel.SyncRefreshPartsList()
            End If

            MsgBox("シート部品を登録しました。", MsgBoxStyle.Information, "シート部品登録")
        End If
    End Sub

    ''' <summary>
    ''' Builds a standalone fendaNix holding one Spreadsheet element from the clipboard and the
    ''' current selection; the caller imports that element into its library.
    ''' </summary>
    Private Function ExcelCreatePartsXmlDoc() As evnobexReturns
        Dim evnobexRet As New evnobexReturns
        Dim io As IDataObject
        Dim bmpClip As Bitmap
        Dim sClipData As String
        Dim fendaNix As fendaNix
        Dim xmlElm As XmlElement = Nothing
        Dim xmlCellSize As XmlElement
        Dim xmlRow As XmlElement
        Dim mems As MemoryStream
        Dim msm As MemoryStream
        Dim r As Excel.Range

        evnobexRet.Value = Nothing

        ' 画像のコピー　無いとNothingが戻る。
        bmpClip = CType(Clipboard.GetImage, Bitmap)
        ' No image means there is nothing to show in the parts list, so the function stops with
        ' code 100 before it looks at any other format.
        If bmpClip Is Nothing Then
            evnobexRet.Code = 100
            Return evnobexRet
        End If

        ' 必要なデータが存在するか判定
        io = Clipboard.GetDataObject
        If io.GetDataPresent("XML Spreadsheet") = False Then
            evnobexRet.Code = -1
            Return evnobexRet
        End If

        ' エレメントのセット
        mems = CType(io.GetData("XML Spreadsheet"), MemoryStream)
        If mems Is Nothing Then
            evnobexRet.Code = 100
            Return evnobexRet
        End If

        ' パーツデータ　クリップデータ
        sClipData = Convert.ToBase64String(mems.ToArray)

        ' whiteboradデータの新規要素作成
        fendaNix = New fendaNix
        fendaNix.CreateElement(fendaNix.ElementRoot, "Spreadsheet")
        fendaNix.AddAttribute("value", sClipData)
        ' xmlElmFocus is read right after CreateElement, on the basis that CreateElement moves the
        ' focus to the new element, as the later AddAttribute calls also rely on.
        xmlElm = fendaNix.xmlElmFocus

        ' パーツデータ　画像データ
        msm = New MemoryStream
        ' The image is stored as PNG Base64, the same encoding ImageToBase64 produces.
        bmpClip.Save(msm, ImageFormat.Png)
        sClipData = Convert.ToBase64String(msm.ToArray)
        xmlElm.SetAttribute("image", sClipData)

        ' パーツデータ　備考等
        xmlElm.SetAttribute("name", "")
        xmlElm.SetAttribute("notice", "")

        ' オプションデータのコピー
        ' 行高さ、列幅
        fendaNix.CreateElement(xmlElm, "CELL_SIZE")
        xmlCellSize = fendaNix.xmlElmFocus

        ' Reads the live selection rather than the clipboard, so it relies on the selection being
        ' the range just copied.
        r = Globals.ThisAddIn.Application.Selection
        ' One ROW element per selected row, in order; a 3-row by 2-column selection gives three
        ' ROW and then two COL elements under CELL_SIZE.
        For i As Integer = 1 To r.Rows.Count
            fendaNix.CreateElement(xmlCellSize, "ROW")
            ' AddAttribute acts on the focused element, which CreateElement has just moved to the
            ' new ROW.
            xmlRow = fendaNix.xmlElmFocus
            fendaNix.AddAttribute("value", CStr(r.Rows(i).RowHeight))
        Next

        For i As Integer = 1 To r.Columns.Count
            fendaNix.CreateElement(xmlCellSize, "COL")
            fendaNix.AddAttribute("value", CStr(r.Columns(i).ColumnWidth))
        Next

        evnobexRet.Value = fendaNix
        Return evnobexRet
    End Function

    ''' <summary>
    ''' Like ExcelClearReferer, this makes the next Launch of the auto-shape form build a new
    ''' instance.
    ''' </summary>
    Public Sub AutoShapeClearReferer()
        m_ATSPfrmWeAutoShape = Nothing
    End Sub

    ' AutoShapeの登録
    Private Sub AutoShapeAddParts()
        Dim fendaNix As New fendaNix
        Dim evnobexRet As evnobexReturns
        Dim evnobexCry As ICryptor
        Dim oStream As StreamReader
        Dim oStreamW As StreamWriter
        Dim sXml As String
        Dim xmlPart As XmlElement
        Dim xmlReal As XmlElement
        Dim xmlAdd As XmlElement
        Dim bFind As Boolean

        ' 登録ファイルの読込み
        If IO.File.Exists(m_sWhiteboardFileAutoShape) Then
            oStream = New StreamReader(m_sWhiteboardFileAutoShape, Encoding.GetEncoding("shift_jis"))
            sXml = oStream.ReadToEnd
            oStream.Close()

            ' WhiteBoradデータを復号化
            evnobexCry = New welleTra3DES(m_sPassword, 192, 64, m_sSalt)
            evnobexCry.Decrypt(sXml)

            If evnobexCry.Result.Code = 0 Then
                sXml = evnobexCry.SourceTextPlane
                fendaNix.xmlDocument.LoadXml(sXml)
            End If
        Else
            ' ホワイトボードファイルが存在しないので全て無効の新規ファイルを作成
            For i As Integer = 1 To 20
                fendaNix.CreateElement(fendaNix.ElementRoot, "AutoShape")
                fendaNix.AddAttribute("disable", "True")
            Next
        End If

        ' XMLデータの作成
        Globals.ThisAddIn.Application.Selection.copy()

        ' Excelシェイプの登録情報の作成
        evnobexRet = AutoShapeCreatePartsXmlDoc()
        If evnobexRet.Code = 0 Then
            xmlPart = CType(CType(evnobexRet.Value, fendaNix).ElementRoot.SelectSingleNode("AutoShape"), XmlElement)

            xmlReal = Nothing
            bFind = False
            ' Finds the first free slot in document order; bFind stays False only when every slot
            ' is in use.
            For Each xmlReal In fendaNix.ElementRoot.SelectNodes("AutoShape")
                If xmlReal.GetAttribute("disable") = "True" Then
                    bFind = True
                    Exit For
                End If
            Next

            If bFind = False Then
                MsgBox("ホワイトボードに空きがありません。", MsgBoxStyle.Critical, "図形部品登録")
                Exit Sub
            End If

            xmlAdd = CType(fendaNix.xmlDocument.ImportNode(xmlPart, True), XmlElement)
            ' Inserting before the free slot and then removing that slot keeps the slot count and
            ' the positions of the other slots. For example, if slot 4 is the first disabled one,
            ' the new part becomes slot 4.
            fendaNix.ElementRoot.InsertBefore(CType(xmlAdd, XmlNode), CType(xmlReal, XmlNode))
            xmlReal.ParentNode.RemoveChild(CType(xmlReal, XmlNode))

            ' whiteboradデータの暗号化
            sXml = fendaNix.xmlDocument.OuterXml
            ' Same crypto arguments as the read above, so the rewritten file stays readable.
            evnobexCry = New welleTra3DES(m_sPassword, 192, 64, m_sSalt)
            evnobexCry.Encrypt(sXml)
            If evnobexCry.Result.Code = 0 Then
                Try
                    oStreamW = New StreamWriter(m_sWhiteboardFileAutoShape, False, Encoding.GetEncoding("shift_jis"))
                    Using oStreamW
                        oStreamW.Write(evnobexCry.EncryptedSourceBase64)
                        oStreamW.Close()
                    End Using
                Catch ex As Exception
                    MsgBox("ホワイトボードファイルに書き込めませんでした。", MsgBoxStyle.Critical, "図形部品登録")
                    Exit Sub
                End Try
            End If

            ' 表示の更新
            If m_ATSPfrmWeAutoShape Is Nothing = False Then
                m_ATSPfrmWeAutoShape.SyncRefreshPartsList()
            End If

            MsgBox("図形部品を登録しました。", MsgBoxStyle.Information, "図形部品登録")
        End If
    End Sub

    ''' <summary>
    ''' Builds one AutoShape element with value, SlidesPackage, Theme and image attributes, each
    ''' taken from the clipboard only when that format is present.
    ''' </summary>
    Private Function AutoShapeCreatePartsXmlDoc() As evnobexReturns
        Dim evnobexRet As New evnobexReturns
        Dim io As IDataObject
        Dim bmpClip As Bitmap
        Dim fendaNix As fendaNix
        Dim sAutoShape As String

        evnobexRet.Value = Nothing
        io = Clipboard.GetDataObject

        bmpClip = CType(Clipboard.GetImage, Bitmap)
        ' An image is required, and so is at least one of the two shape formats checked next;
        ' otherwise -1 is returned with no element.
        If bmpClip Is Nothing Then
            evnobexRet.Code = -1
            Return evnobexRet
        End If

        ' クリップボードデータ存在の確認
        If Not io.GetDataPresent("Art::GVML ClipFormat") AndAlso Not io.GetDataPresent("PowerPoint 14.0 Slides Package") Then
            evnobexRet.Code = -1
            Return evnobexRet
        End If

        fendaNix = New fendaNix
        fendaNix.CreateElement(fendaNix.ElementRoot, "AutoShape")
        ' If a format is advertised but its data comes back empty, the whole part is rejected with
        ' -1 rather than saved without it.
        If io.GetDataPresent("Art::GVML ClipFormat") Then
            sAutoShape = ClipDataToBase64("Art::GVML ClipFormat")
            If sAutoShape.Length = 0 Then
                evnobexRet.Code = -1
                Return evnobexRet
            End If
            fendaNix.AddAttribute("value", sAutoShape)
        End If

        If io.GetDataPresent("PowerPoint 14.0 Slides Package") Then
            sAutoShape = ClipDataToBase64("PowerPoint 14.0 Slides Package")
            If sAutoShape.Length = 0 Then
                evnobexRet.Code = -1
                Return evnobexRet
            End If
            fendaNix.AddAttribute("SlidesPackage", sAutoShape)
        End If

        ' PrintScreen用PowerPoint 下絵処理
        If io.GetDataPresent("PowerPoint 12.0 Internal Theme") Then
            sAutoShape = ClipDataToBase64("PowerPoint 12.0 Internal Theme")
            If sAutoShape.Length = 0 Then
                evnobexRet.Code = -1
                Return evnobexRet
            End If
            fendaNix.AddAttribute("Theme", sAutoShape)
        End If

        sAutoShape = ImageToBase64(bmpClip)
        fendaNix.AddAttribute("image", sAutoShape)

        evnobexRet.Value = fendaNix
        Return evnobexRet
    End Function

    ''' <summary>
    ''' Returns an empty string when the clipboard gives no data for the format; callers treat a
    ''' length of 0 as failure.
    ''' </summary>
    Private Function ClipDataToBase64(ByVal sFormat As String) As String
        Dim bs As MemoryStream

        bs = CType(Clipboard.GetDataObject.GetData(sFormat), MemoryStream)
        If bs Is Nothing Then
            Return ""
        End If

        Return Convert.ToBase64String(bs.ToArray)
    End Function

    ''' <summary>
    ''' PNG keeps the clipboard image lossless; the Base64 result can be stored directly as an XML
    ''' attribute.
    ''' </summary>
    Public Function ImageToBase64(ByVal bmp As Bitmap) As String
        Dim bs As New MemoryStream

        ' 画像をMemoryStreamに書き込む
        bmp.Save(bs, ImageFormat.Png)

        ' byte[]に変換
        Return Convert.ToBase64String(bs.ToArray)
    End Function

End Class

''' <summary>
''' Holds one copied range in memory (XML Spreadsheet bytes, a bitmap and per-row and per-column
''' sizes) so it can be pasted later without depending on the system clipboard.
''' </summary>
Public Class LocalClilpboard

    Private m_ClipData As Byte() = Nothing
    ''' <summary>
    ''' Row heights in points, in row order from the top of the copied range; Paste applies them
    ''' downward from the active cell.
    ''' </summary>
    Private m_lstRow As New List(Of Decimal)
    Private m_lstCol As New List(Of Decimal)
    Private m_bmp As Bitmap = Nothing

    Public ReadOnly Property ClipData As Byte()
        Get
            Return m_ClipData
        End Get
    End Property

    Public ReadOnly Property Rows() As List(Of Decimal)
        Get
            Return m_lstRow
        End Get
    End Property

    Public ReadOnly Property Cols() As List(Of Decimal)
        Get
            Return m_lstCol
        End Get
    End Property

    Public ReadOnly Property Bmp() As Bitmap
        Get
            Return m_bmp
        End Get
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The stored state changes only when the copy produced an image; the old bitmap is disposed
    ''' before it is replaced.
    ''' </summary>
    Public Sub Copy()
        Dim r As Excel.Range

        r = Globals.ThisAddIn.Application.Selection
        r.Copy()
        Dim bmp As Bitmap = CType(Clipboard.GetImage, Bitmap)
        If bmp Is Nothing = False Then
            If m_bmp Is Nothing = False Then
                m_bmp.Dispose()
            End If
            m_bmp = bmp
            Dim io As IDataObject = Clipboard.GetDataObject
            ' If the XML format is missing, the new bitmap is kept but ClipData and the size lists
            ' still hold the previous copy.
            If io.GetDataPresent("XML Spreadsheet") = True Then
                Dim mems As MemoryStream = CType(io.GetData("XML Spreadsheet"), MemoryStream)
                If mems Is Nothing = False Then
                    m_ClipData = mems.ToArray
                    mems.Dispose()
                    m_lstRow.Clear()
                    ' Sizes are taken from the same range that was copied, so the list lengths
                    ' match its row and column counts.
                    For i As Integer = 1 To r.Rows.Count
                        m_lstRow.Add(r.Rows(i).RowHeight)
                    Next
                    m_lstCol.Clear()
                    For i As Integer = 1 To r.Columns.Count
                        m_lstCol.Add(r.Columns(i).ColumnWidth)
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The lists and array are stored as given, so later changes the caller makes to those lists
    ''' show up here; only the previous bitmap is disposed.
    ''' </summary>
    Public Sub SetData(ByVal ClipData() As Byte, ByVal lstRow As List(Of Decimal), ByVal lstCol As List(Of Decimal), ByVal bmp As Bitmap)
        m_ClipData = ClipData
        m_lstRow = lstRow
        m_lstCol = lstCol
        If m_bmp Is Nothing = False Then
            m_bmp.Dispose()
        End If
        m_bmp = bmp
    End Sub

    ''' <summary>
    ''' Needs ClipData to be set beforehand by Copy or SetData, because a MemoryStream cannot be
    ''' built from Nothing.
    ''' </summary>
    Public Sub Paste()
        Dim m_mems As New MemoryStream(m_ClipData)
        Dim m_dobj As New DataObject
        m_dobj.SetData("XML Spreadsheet", m_mems)
        ' Only the XML Spreadsheet format is placed on the clipboard, and copy is True so the data
        ' outlasts this object, before Excel pastes at the current selection.
        Clipboard.SetDataObject(m_dobj, True)
        Globals.ThisAddIn.Application.ActiveSheet.Paste()
        Dim r As Excel.Range = Globals.ThisAddIn.Application.ActiveCell
        ' Sizes are applied relative to the active cell. With three stored heights and B5 active,
        ' rows 5, 6 and 7 get those heights.
        For i As Integer = 1 To m_lstRow.Count
            r.Offset(i - 1, 0).Rows(1).RowHeight = m_lstRow(i - 1)
        Next
        For i As Integer = 1 To m_lstCol.Count
            r.Offset(0, i - 1).Columns(1).ColumnWidth = m_lstCol(i - 1)
        Next
    End Sub

End Class

''' <summary>
''' ComVisible lets Office call GetCustomUI and the ribbon callbacks through COM.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class Ribbon
    Implements Office.IRibbonExtensibility

    Private m_ribbon As Office.IRibbonUI

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Office calls this for every ribbonID; the same embedded XML is returned whatever the ID.
    ''' </summary>
    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements Office.IRibbonExtensibility.GetCustomUI
        Return GetResourceText("ExcelAddIn1.Ribbon.xml")
    End Function

    ''' <summary>
    ''' Keeps the IRibbonUI handle that Office passes when the ribbon loads.
    ''' </summary>
    Public Sub Ribbon_Load(ByVal ribbonUI As Office.IRibbonUI)
        m_ribbon = ribbonUI
    End Sub

    ''' <summary>
    ''' Matches the manifest resource name case-insensitively and returns its full text; returns
    ''' Nothing when no resource matches.
    ''' </summary>
    Private Shared Function GetResourceText(ByVal resourceName As String) As String
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim resourceNames() As String = asm.GetManifestResourceNames()
        For i As Integer = 0 To resourceNames.Length - 1
            If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                Using resourceReader As IO.StreamReader = New IO.StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
                    If resourceReader IsNot Nothing Then
                        Return resourceReader.ReadToEnd()
                    End If
                End Using
            End If
        Next
        Return Nothing
    End Function
End Class
