' Adds a recursive tree-node search to the form and a nested image holder for shapes. SearchTvNode
' walks a TreeNode and its descendants depth-first and returns the first node whose Tag equals the
' target folder string. cWeImage keeps an image, a type code, a percentage scale and the XML
' element that describes the shape. Its Size property derives the displayed size from the image
' dimensions and the scale.
Imports System.Xml
Imports Returns

Partial Public Class ATSPfrmWeAutoShape
    Inherits System.Windows.Forms.Form

    ' ************************************************************************************************
    '
    '   機能        TreeViewノードの検索
    '
    '   戻り        対象のノード  ヌル:失敗
    '
    '   日付        2009/09/04
    '
    ' ************************************************************************************************
    Private Function SearchTvNode(ByVal tvNodeParent As TreeNode, ByVal sFolderTarget As String) As TreeNode
        ' The node itself is tested before its children (pre-order), so a matching parent is
        ' returned without visiting its subtree.
        If tvNodeParent.Tag = sFolderTarget Then
            SearchTvNode = tvNodeParent
            Exit Function
        End If

        Dim tvNodeChild As TreeNode

        Dim tvNodeRet As TreeNode
        ' The first match in child order wins, so with duplicate tags the earliest node in
        ' depth-first order is returned.
        For Each tvNodeChild In tvNodeParent.Nodes
            tvNodeRet = SearchTvNode(tvNodeChild, sFolderTarget)
            If Not tvNodeRet Is Nothing Then
                SearchTvNode = tvNodeRet
                Exit Function
            End If
        Next

        ' Reached only when neither this node nor any descendant matches.
        SearchTvNode = Nothing
    End Function


    Class cWeImage
        Private m_nImageType As Integer    ' イメージ区分
        Private m_img As Image             ' イメージ
        Private m_nScale As Integer        ' スケール

        Private m_xmlElmAutoShape As XmlElement   ' シェイプを示すXML要素

        Public ReadOnly Property ImageType() As Integer
            Get
                '現在はシェイプのみ
                ImageType = m_nImageType
            End Get
        End Property

        Public Property Image() As Image
            Get
                Image = m_img
            End Get
            Set(ByVal value As Image)
                m_img = value
            End Set
        End Property

        Public Property nScale() As Integer
            Get
                nScale = m_nScale
            End Get
            Set(ByVal value As Integer)
                m_nScale = value
            End Set
        End Property

        Public ReadOnly Property xmlElmAutoShape() As XmlElement
            Get
                xmlElmAutoShape = m_xmlElmAutoShape
            End Get
        End Property

        Public ReadOnly Property Size() As Size
            Get
                ' nScale is a percentage: a 200x150 image at scale 50 gives 100x75. CInt rounds
                ' halves to even. Image must be non-Nothing when this is read.
                Size = New Size(CInt(m_img.Width * m_nScale / 100), CInt(m_img.Height * m_nScale / 100))
            End Get
        End Property

        Public Sub New(ByVal nImageType As Integer, ByVal img As Image, ByVal xmlElmAutoShape As XmlElement)
            ' シェイプ用ウェイトイメージ情報の生成

            m_nImageType = nImageType
            m_img = img
            ' Starts at 100 so Size equals the image's own size until nScale is changed.
            m_nScale = 100

            m_xmlElmAutoShape = xmlElmAutoShape
        End Sub


    End Class

End Class
