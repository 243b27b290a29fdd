' Plain container that pairs a file path, an XmlDocument describing an auto shape, and its image.
' Nothing is loaded or validated here; callers fill it through the constructors or the properties.
Imports System.Xml

Public Class cAutoShapeInfo
    Private m_sFile As String
    Private m_xmlDocAutoShape As XmlDocument
    Private m_Img As Image

    Public Property sFile() As String
        Get
            sFile = m_sFile
        End Get
        Set(ByVal value As String)
            m_sFile = value
        End Set
    End Property

    Public Property xmlDocAutoShape() As XmlDocument
        Get
            xmlDocAutoShape = m_xmlDocAutoShape
        End Get
        Set(ByVal value As XmlDocument)
            m_xmlDocAutoShape = value
        End Set
    End Property

    Public Property img() As Image
        Get
            img = m_Img
        End Get
        Set(ByVal value As Image)
            m_Img = value
        End Set
    End Property

    Public Sub New()
        ' ∅のオートシェイプ情報を生成

        m_xmlDocAutoShape = Nothing
        ' The empty constructor uses "" rather than Nothing, so sFile is a usable string unless
        ' the property later sets Nothing.
        m_sFile = ""
        m_Img = Nothing
    End Sub

    Public Sub New(ByVal sFile As String, ByVal xmlDocAutoShape As XmlDocument, ByVal img As Image)
        ' オートシェイプ情報を生成

        m_xmlDocAutoShape = xmlDocAutoShape
        m_sFile = sFile
        m_Img = img
    End Sub
End Class
