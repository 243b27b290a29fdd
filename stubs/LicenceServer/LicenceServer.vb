' Stands in for the licence (activation) server that the add-in's activation dialogs post to
' (cActivation.RequestToServer, the …/productactivation.aspx address). It listens on
' http://127.0.0.1:<port>/ and answers every request, whatever it holds, with a refusal in the
' answer format cActivation reads: <DOC><Result code="1" message="reason"/></DOC>.
' It never grants a key.
Imports System.Net
Imports System.Text
Imports System.Threading

''' <summary>
''' The refusing listener. Start(port) begins answering on its own thread, Stop() ends it.
''' </summary>
Public Class LicenceServer

    Public Const DEFAULT_PORT As Integer = 18080
    Public Const REFUSAL_CODE As Integer = 1
    Public Const REFUSAL_MESSAGE As String = "ライセンスサーバーの代わりのサーバーです。アクティブ化はできません。"

    Private m_Listener As HttpListener
    Private m_Thread As Thread
    Private m_nRequests As Integer

    ''' <summary>
    ''' The answer sent to every request.
    ''' </summary>
    Public Shared Function RefusalAnswer() As String
        Dim xAnswer As New XElement("DOC",
            New XElement("Result",
                New XAttribute("code", REFUSAL_CODE),
                New XAttribute("message", REFUSAL_MESSAGE)))
        Return xAnswer.ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>
    ''' How many requests have been answered since Start.
    ''' </summary>
    Public ReadOnly Property nRequests() As Integer
        Get
            Return m_nRequests
        End Get
    End Property

    Public Sub Start(ByVal nPort As Integer)
        m_nRequests = 0
        m_Listener = New HttpListener
        m_Listener.Prefixes.Add("http://127.0.0.1:" & nPort & "/")
        m_Listener.Start()
        m_Thread = New Thread(AddressOf Listen)
        m_Thread.IsBackground = True
        m_Thread.Start()
    End Sub

    Public Sub [Stop]()
        If m_Listener Is Nothing Then
            Return
        End If
        m_Listener.Close()
        m_Thread.Join(5000)
        m_Listener = Nothing
        m_Thread = Nothing
    End Sub

    Private Sub Listen()
        Dim listener As HttpListener = m_Listener
        Do While listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = listener.GetContext()
            Catch ex As Exception
                ' Close() ends a waiting GetContext with an exception.
                Exit Do
            End Try
            Try
                Answer(ctx)
            Catch ex As Exception
            End Try
        Loop
    End Sub

    Private Sub Answer(ByVal ctx As HttpListenerContext)
        ' The request is read to its end and not looked at.
        Using sr As New IO.StreamReader(ctx.Request.InputStream, ctx.Request.ContentEncoding)
            sr.ReadToEnd()
        End Using

        Dim data As Byte() = Encoding.UTF8.GetBytes(RefusalAnswer())
        ctx.Response.StatusCode = 200
        ctx.Response.ContentType = "text/xml; charset=utf-8"
        ctx.Response.ContentLength64 = data.Length
        ctx.Response.OutputStream.Write(data, 0, data.Length)
        ctx.Response.OutputStream.Close()
        Interlocked.Increment(m_nRequests)
    End Sub

End Class

''' <summary>
''' LicenceServer.exe [port]: runs the refusing listener until the process is ended.
''' </summary>
Public Module LicenceServerProgram

    Public Sub Main(ByVal args As String())
        Dim nPort As Integer = LicenceServer.DEFAULT_PORT
        If args.Length > 0 Then
            nPort = Integer.Parse(args(0))
        End If

        Dim server As New LicenceServer
        server.Start(nPort)
        Console.WriteLine("Licence server stand-in: refusing every request on http://127.0.0.1:" & nPort & "/")
        Thread.Sleep(Timeout.Infinite)
    End Sub

End Module
