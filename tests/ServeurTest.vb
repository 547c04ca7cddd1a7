''' <summary>
''' A log server that a test runs on 127.0.0.1: it keeps each request's path and decoded fields
''' and answers "recu " followed by the raw query or body.
''' </summary>
Public Class ServeurTest
    Implements IDisposable

    Private ReadOnly ecoute As New Net.HttpListener
    Public ReadOnly Adresse As String = "http://127.0.0.1:" & PortLibre()
    Public ReadOnly Requetes As New Concurrent.ConcurrentQueue(Of KeyValuePair(Of String, Specialized.NameValueCollection))

    Public Sub New()
        ecoute.Prefixes.Add(Adresse & "/")
        ecoute.Start()
        ecoute.BeginGetContext(AddressOf recevoir, Nothing)
    End Sub

    Public Shared Function PortLibre() As Integer
        Dim essai As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        essai.Start()
        PortLibre = CType(essai.LocalEndpoint, Net.IPEndPoint).Port
        essai.Stop()
    End Function

    Private Sub recevoir(ByVal resultat As IAsyncResult)
        Dim contexte As Net.HttpListenerContext
        Try
            contexte = ecoute.EndGetContext(resultat)
        Catch
            Return
        End Try
        ecoute.BeginGetContext(AddressOf recevoir, Nothing)
        Dim texte As String = contexte.Request.Url.Query.TrimStart("?"c)
        If contexte.Request.HasEntityBody Then texte = New IO.StreamReader(contexte.Request.InputStream).ReadToEnd()
        Requetes.Enqueue(New KeyValuePair(Of String, Specialized.NameValueCollection)(contexte.Request.Url.AbsolutePath, Web.HttpUtility.ParseQueryString(texte)))
        Dim reponse() As Byte = Text.Encoding.UTF8.GetBytes("recu " & texte)
        contexte.Response.ContentLength64 = reponse.Length
        contexte.Response.OutputStream.Write(reponse, 0, reponse.Length)
        contexte.Response.Close()
    End Sub

    ''' <summary>
    ''' The requests received, once there are n of them (10 s at most).
    ''' </summary>
    Public Function Attendre(ByVal n As Integer) As List(Of KeyValuePair(Of String, Specialized.NameValueCollection))
        Dim fin As Date = Now.AddSeconds(10)
        While Requetes.Count < n AndAlso Now < fin
            Threading.Thread.Sleep(20)
        End While
        Return Requetes.ToList()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ecoute.Close()
    End Sub

End Class
