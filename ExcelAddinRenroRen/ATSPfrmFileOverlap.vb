' A dialog for confirming a file overwrite. It shows a picture taken from the source file and one
' from the destination file, so the user can compare them before choosing OK. The caller sets
' _sFileSrc and _sFileDst before the form loads. Load passes each path to ImageFromOasx, which
' parses the file as XML and hands the document to GetImageFromOasX to decode the embedded
' picture. Both helpers report through an evnobexReturns object that Load checks for Code 0, with
' the Image in Value, and that carries Code 100 on any failure.
Imports evnobex
Imports System.Xml

''' -----------------------------------------------------------------------------
''' <summary>
''' ファイル上書き確認
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class ATSPfrmFileOverlap
    ''' <summary>
    ''' These paths are read only in the Load handler, so they must be set before the form is first
    ''' shown.
    ''' </summary>
    Dim m_sFileSrc As String
    Dim m_sFileDst As String
    Public Property _sFileSrc() As String
        Set(ByVal Value As String)
            m_sFileSrc = Value
        End Set
        Get
            _sFileSrc = m_sFileSrc
        End Get
    End Property
    Public Property _sFileDst() As String
        Set(ByVal Value As String)
            m_sFileDst = Value
        End Set
        Get
            _sFileDst = m_sFileDst
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' フォーム Load 時のイベントハンドラ。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub frmFileOverlap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim evnobexRet As evnobexReturns

        Const METHOD_NAME As String = "frmFileOverlap_Load"

        evnobexRet = ImageFromOasx(m_sFileSrc)
        ' The destination is read only when the source succeeded; if either one fails, its picture
        ' box is left as it was and no error is shown.
        If evnobexRet.Code = 0 Then
            pbxSrcImage.Image = evnobexRet.Value
            evnobexRet = ImageFromOasx(m_sFileDst)
            If evnobexRet.Code = 0 Then
                pbxDstImage.Image = evnobexRet.Value
            End If

        End If

    End Sub
    Private Function ImageFromOasx(ByVal sFile As String) As evnobexReturns
        Dim evnobexRet As evnobexReturns

        Dim xmlDoc As XmlDocument

        evnobexRet = New evnobexReturns
        evnobexRet.Value = Nothing

        xmlDoc = New XmlDocument
        ' With no resolver, Load does not fetch external DTDs or entities that the file refers to.
        xmlDoc.XmlResolver = Nothing
        Try
            xmlDoc.Load(sFile)
        Catch ex As Exception
            evnobexRet.Value = Nothing
            evnobexRet.AddErrorMessage(ex.Message)
            evnobexRet.Code = 100
            ImageFromOasx = evnobexRet
            Exit Function
        End Try
        evnobexRet = GetImageFromOasX(xmlDoc)
        ImageFromOasx = evnobexRet

    End Function
    Function GetImageFromOasX(xmlDocAutoShape As XmlDocument) As evnobexReturns
        Dim evnobexRet As evnobexReturns

        Dim xmlElePic As XmlElement
        Dim img As Image

        evnobexRet = New evnobexReturns
        evnobexRet.Value = Nothing

        ' Only a direct AutoShape child of the root element is found; for example,
        ' <Root><AutoShape .../></Root> matches, but an AutoShape nested one level deeper does
        ' not.
        xmlElePic = xmlDocAutoShape.DocumentElement.SelectSingleNode("AutoShape")
        If xmlElePic Is Nothing Then
            evnobexRet.Code = 100
            Return evnobexRet
        End If
        ' Both attributes must be present before decoding, although only image is read below.
        If xmlElePic.HasAttribute("value") = False OrElse _
           xmlElePic.HasAttribute("image") = False Then
            evnobexRet.Code = 100
            Return evnobexRet
        End If

        Dim picBase64 As String
        picBase64 = xmlElePic.GetAttribute("image")
        Try
            ' The image attribute holds Base64 text; invalid Base64, or bytes that are not a
            ' picture format GDI+ can read, both end in Code 100 with no message added.
            Dim bytes As Byte() = Convert.FromBase64String(picBase64)
            img = Image.FromStream(New System.IO.MemoryStream(bytes), True)

        Catch ex As Exception
            evnobexRet.Code = 100
            Return evnobexRet
        End Try
        ' Value is set only on this success path; every earlier return leaves it Nothing.
        evnobexRet.Value = img

        Return evnobexRet
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
