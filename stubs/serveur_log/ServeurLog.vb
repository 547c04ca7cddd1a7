' Stand-in for the log server (not reachable from here): listens at the address given on the
' command line, such as http://127.0.0.1:8089, answers every request 200, prints one line per
' request with its path and the decoded fields of its query or POST body, and echoes those fields.
Module ServeurLog

    Sub Main(ByVal args() As String)
        Dim ecoute As New Net.HttpListener
        ecoute.Prefixes.Add(args(0).TrimEnd("/"c) & "/")
        ecoute.Start()
        Console.WriteLine("Serveur de log : " & args(0))
        Do
            Dim contexte As Net.HttpListenerContext = ecoute.GetContext()
            Dim texte As String = contexte.Request.Url.Query.TrimStart("?"c)
            If contexte.Request.HasEntityBody Then
                Using lecteur As New IO.StreamReader(contexte.Request.InputStream)
                    texte = lecteur.ReadToEnd()
                End Using
            End If
            Dim champs As Specialized.NameValueCollection = Web.HttpUtility.ParseQueryString(texte)
            Dim ligne As String = String.Join(" ", champs.AllKeys.Select(Function(cle) cle & "=" & champs(cle).Replace(vbCr, "").Replace(vbLf, " ")))
            Console.WriteLine(contexte.Request.HttpMethod & " " & contexte.Request.Url.AbsolutePath & " " & ligne)
            Dim reponse() As Byte = Text.Encoding.UTF8.GetBytes(ligne)
            contexte.Response.OutputStream.Write(reponse, 0, reponse.Length)
            contexte.Response.Close()
        Loop
    End Sub

End Module
