''' <summary>
''' Keeps a list of named cell width and height pairs in an XML definition file and lets the user
''' pick, add or remove one before closing with OK or Cancel. On load the file at sDefineDataPath is
''' created if absent and then read. The combo box gets cell A1's current column width and row
''' height as its first entry, then one entry per saved Item element. Choosing an entry copies its
''' size into the two labels, adding saves those label values under the typed name, and removing
''' detaches the entry's own XML element and saves again.
''' </summary>
Public Class frmGraphPaper

    ''' <summary>
    ''' Display name of the A1 entry, also refused as a name for a new definition so it can never be
    ''' duplicated in the file.
    ''' </summary>
    Private Const DEFAULT_NAME As String = "(A1の現在値)"

    Private m_sDefineDataPath As String
    Private p_fendaNixDefine As evnobex.fendaNix

    ''' <summary>
    ''' One combo box entry: ToString returns the name so the box shows it, and the XML element is
    ''' Nothing only for the A1 entry.
    ''' </summary>
    Private Class cCbxItem
        Private m_sName As String
        Private m_nWidth As Decimal
        Private m_nHeight As Decimal
        Private m_xmlElmDefine As Xml.XmlElement

        Public Overrides Function ToString() As String
            Return m_sName
        End Function

        Public ReadOnly Property sName As String
            Get
                Return m_sName
            End Get
        End Property

        Public ReadOnly Property nWidth As Decimal
            Get
                Return m_nWidth
            End Get
        End Property

        Public ReadOnly Property nHeight As Decimal
            Get
                Return m_nHeight
            End Get
        End Property

        Public ReadOnly Property xmlElmDefine As Xml.XmlElement
            Get
                Return m_xmlElmDefine
            End Get
        End Property

        Public Sub New(ByVal sName As String, _
                       ByVal nWidth As Decimal, _
                       ByVal nHeight As Decimal, _
                       ByVal xmlElmDefine As Xml.XmlElement)
            Me.m_sName = sName
            Me.m_nWidth = nWidth
            Me.m_nHeight = nHeight
            Me.m_xmlElmDefine = xmlElmDefine
        End Sub

    End Class

    ''' <summary>
    ''' Must be set before the form loads, since Load reads and creates the file at this path.
    ''' </summary>
    Public WriteOnly Property sDefineDataPath As String
        Set(value As String)
            Me.m_sDefineDataPath = value
        End Set
    End Property

    Private Sub frmGraphPaper_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '現在の幅,高さを取得し、初期化定義を追加
        p_fendaNixDefine = New evnobex.fendaNix()
        ' Set before Save so that, for a missing file, Save writes an empty definition at this
        ' path, which Load can then read.
        p_fendaNixDefine.DefaultFileName = m_sDefineDataPath
        If Not System.IO.File.Exists(m_sDefineDataPath) Then
            p_fendaNixDefine.Save()
        End If
        p_fendaNixDefine.Load(m_sDefineDataPath)

        ' Gives index 0 to cell A1's current size, which the remove handler relies on.
        Dim curRange As Microsoft.Office.Interop.Excel.Range = Globals.ThisAddIn.Application.Cells(1, 1)
        Dim citem As New cCbxItem(DEFAULT_NAME, curRange.ColumnWidth, curRange.RowHeight, Nothing)
        cbxDefine.Items.Add(citem)

        '定義された項目を追加
        For Each xmlElmDefine As Xml.XmlElement In p_fendaNixDefine.ElementRoot.SelectNodes("Item")
            Dim sName As String = xmlElmDefine.GetAttribute("name")
            ' A width or height attribute that CDec cannot convert raises an exception here and
            ' stops the load.
            Dim nWidth As Decimal = CDec(xmlElmDefine.GetAttribute("width"))
            Dim nHeight As Decimal = CDec(xmlElmDefine.GetAttribute("height"))
            citem = New cCbxItem(sName, nWidth, nHeight, xmlElmDefine)
            cbxDefine.Items.Add(citem)
        Next
        ' Fires SelectedIndexChanged, so the labels show A1's size at once, for example 8.43 and
        ' 18.75.
        cbxDefine.SelectedIndex = 0

        '中央に移動
        cAddinUtility.LocateCenter(Me)
    End Sub

    Private Sub cbxDefine_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxDefine.SelectedIndexChanged
        ' Index is -1 while text is typed freely or after the selected entry is removed.
        If cbxDefine.SelectedIndex = -1 Then Exit Sub
        Dim citem As cCbxItem = cbxDefine.SelectedItem
        lblWidth.Text = citem.nWidth
        lblHeight.Text = citem.nHeight
    End Sub

    Private Sub pbxAddName_Click(sender As Object, e As EventArgs) Handles pbxAddName.Click
        Dim sName As String
        Dim citem As cCbxItem

        If cbxDefine.Text.Trim.Length = 0 OrElse cbxDefine.Text.Trim = DEFAULT_NAME Then
            MsgBox("定義名を入力して下さい", MsgBoxStyle.Exclamation, "定義追加")
            Exit Sub
        End If
        sName = cbxDefine.Text.Trim
        citem = HasName(sName)
        If Not citem Is Nothing Then
            MsgBox("この定義名は登録済です。", MsgBoxStyle.Exclamation, "定義追加")
            Exit Sub
        End If
        ' The new element is read back through xmlElmFocus below, so the label text saved here is
        ' the size last shown, not anything typed.
        p_fendaNixDefine.CreateElement(p_fendaNixDefine.ElementRoot, "Item")
        p_fendaNixDefine.AddAttribute("name", sName)
        p_fendaNixDefine.AddAttribute("width", lblWidth.Text)
        p_fendaNixDefine.AddAttribute("height", lblHeight.Text)
        p_fendaNixDefine.Save()

        citem = New cCbxItem(sName, lblWidth.Text, lblHeight.Text, p_fendaNixDefine.xmlElmFocus)
        cbxDefine.Items.Add(citem)
    End Sub

    Private Sub pbxRemoveName_Click(sender As Object, e As EventArgs) Handles pbxRemoveName.Click
        Dim citem As cCbxItem
        Dim sName As String

        ' Refuses both no selection (-1) and the A1 entry (0), which has no XML element to detach.
        If cbxDefine.SelectedIndex <= 0 Then
            MsgBox("この定義名はありません。", MsgBoxStyle.Exclamation, "定義削除")
            Exit Sub
        End If
        sName = cbxDefine.Text.Trim
        citem = HasName(sName)
        If citem Is Nothing Then
            MsgBox("この定義名はありません。", MsgBoxStyle.Exclamation, "定義削除")
            Exit Sub
        End If
        Dim xmlElmDef As Xml.XmlElement = citem.xmlElmDefine
        ' Detaching the element kept by the item removes exactly that definition even if two share
        ' a name in the file.
        xmlElmDef.ParentNode.RemoveChild(xmlElmDef)
        p_fendaNixDefine.Save()
        cbxDefine.Items.Remove(citem)
    End Sub

    Private Function HasName(ByVal sName As String) As cCbxItem
        For Each itm As cCbxItem In cbxDefine.Items
            ' Exact, case-sensitive match on the name; the first match wins and the A1 entry is
            ' included.
            If itm.ToString = sName Then
                Return itm
            End If
        Next
        Return Nothing
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Setting DialogResult lets the caller of ShowDialog tell OK from Cancel.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
