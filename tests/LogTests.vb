''' <summary>
''' Each test gets its own ServeurTest on a free local port, and SERVEUR_ERREUR_LOG is pointed at it
''' for the test's lifetime. Dispose restores the previous value and stops the server. The tests
''' check what the error-log and generic-message calls post to that server and write to the local
''' journal, along with the request helpers and the text splitter. attendre polls a condition every
''' 20 ms for up to 15 seconds and then returns whether or not the condition holds.
''' </summary>
Public Class LogTests
    Implements IDisposable

    Private ReadOnly serveur As New ServeurTest
    Private ReadOnly ancien As String = Environment.GetEnvironmentVariable("SERVEUR_ERREUR_LOG")

    Public Sub New()
        Environment.SetEnvironmentVariable("SERVEUR_ERREUR_LOG", serveur.Adresse)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("SERVEUR_ERREUR_LOG", ancien)
        serveur.Dispose()
    End Sub

    Private Sub attendre(ByVal condition As Func(Of Boolean))
        Dim fin As Date = Now.AddSeconds(15)
        While Not condition() AndAlso Now < fin
            Threading.Thread.Sleep(20)
        End While
    End Sub

    <Fact>
    Public Sub erreurlog_ecrit_le_journal_et_envoie_le_message_en_morceaux()
        Dim marque As String = Guid.NewGuid().ToString()
        ' The message runs past 6000 characters, longer than the 5000-character chunk, so each of
        ' the two erreurlog calls posts two chunks, giving the four requests awaited.
        Dim message As String = "debut " & marque & New String("x"c, 6000) & " fin"
        cytevik_web.erreurlog("Formulaire1", "endroit1", message, Nothing, False)
        config_interop.erreurlog("Formulaire2", "endroit2", message, Nothing, False)
        Dim recues = serveur.Attendre(4)
        Assert.Equal(4, recues.Count)
        Assert.All(recues, Sub(r) Assert.Equal("/erreurLog/ajouterErreur.php", r.Key))
        Assert.All(recues, Sub(r) Assert.Equal(Environment.MachineName, r.Value("laMachine")))
        ' Arrival order is checked only for the first call: its chunk with the end of the message
        ' comes before the one with the start, and that start chunk carries the form and place.
        ' For the second call the test checks only that exactly one chunk holds the start.
        Assert.EndsWith(" fin" & vbCrLf & vbCrLf, recues(0).Value("leMessage"))
        Assert.Contains("debut " & marque, recues(1).Value("leMessage"))
        Assert.Equal({"Formulaire1", "endroit1"}, {recues(1).Value("leFormulaire"), recues(1).Value("endroit")})
        Dim secondes = recues.Skip(2).Select(Function(r) r.Value)
        Assert.All(secondes, Sub(c) Assert.Equal("Formulaire2|endroit2", c("leFormulaire") & "|" & c("endroit")))
        Assert.Single(secondes, Function(c) c("leMessage").Contains("debut " & marque))

        Dim journal As String = IO.File.ReadAllText(Application.StartupPath & "\historique_erreur.txt")
        ' Splitting on the marker gives one more piece than there are occurrences, so 2 means the
        ' journal holds both full messages.
        Assert.Equal(2, journal.Split({"debut " & marque}, StringSplitOptions.None).Length - 1)
        Assert.Contains("Formulaire: Formulaire2", journal)
        Assert.Contains("Endroit: endroit1", journal)
    End Sub

    <Fact>
    Public Sub le_message_generique_arrive_entier_avec_ses_couleurs()
        ' The characters %, &, €, + and # check the encoding: the server decodes the fields, so
        ' the message must come back unchanged.
        Dim message As String = "Remise 10% & 5 € + taxe #2"
        cytevik_web.envoyerMessageGenerique(message, Color.FromArgb(204, 213, 225), Color.FromArgb(247, 247, 247))
        cytevik_web.envoyerMessageGenerique(message)
        Dim recues = serveur.Attendre(3)
        Assert.Equal({message, "204-213-225", "247-247-247"}, {recues(0).Value("leMessage"), recues(0).Value("couleur1"), recues(0).Value("couleur2")})
        ' Colours passed in are sent as "R-G-B". Without colours, the third request carries the
        ' hex defaults CCD5E1 and F7F7F7, which are 204,213,225 and 247,247,247.
        Assert.Equal({message, "CCD5E1", "F7F7F7"}, {recues(2).Value("leMessage"), recues(2).Value("couleur1"), recues(2).Value("couleur2")})
    End Sub

    <Fact>
    Public Sub Request_rend_la_reponse_ou_l_erreur()
        Dim requete As New Cytevik.Web.Request
        For Each methode As Cytevik.Web.Request.requestMethode In {Cytevik.Web.Request.requestMethode.GetResquest, Cytevik.Web.Request.requestMethode.PostRequest}
            ' The server echoes the raw query or body, so the same reply proves that GET and POST
            ' both carry the parameters.
            requete.envoieRequete(serveur.Adresse & "/page", "a=1&b=deux", methode)
            attendre(Function() requete.terminee)
            Assert.False(requete.erreur)
            Assert.Equal("recu a=1&b=deux", requete.reponse)
        Next
        requete.envoieRequete(serveur.Adresse & "/page", "b=é", Cytevik.Web.Request.requestMethode.PostRequest)
        attendre(Function() requete.terminee)
        Assert.Equal("recu b=é", requete.reponse)
        ' PortLibre returns a port that has just been released, with nothing listening on it. The
        ' request fails, so erreur is set and _erreurString is filled.
        requete.envoieRequete("http://127.0.0.1:" & ServeurTest.PortLibre() & "/page", "a=1", Cytevik.Web.Request.requestMethode.GetResquest)
        attendre(Function() requete.terminee)
        Assert.True(requete.erreur)
        Assert.NotEmpty(requete._erreurString)
    End Sub

    <Fact>
    Public Sub Post_request_rend_la_reponse_ou_le_message_d_erreur()
        Assert.Equal("recu x=é", cytevik_web.Post_request(serveur.Adresse & "/p", "x=é"))
        ' On failure, Post_request returns an error message instead of throwing.
        Dim echec As String = cytevik_web.Post_request("http://127.0.0.1:" & ServeurTest.PortLibre() & "/p", "x=1")
        Assert.NotEmpty(echec)
        Assert.DoesNotContain("recu", echec)
    End Sub

    <Fact>
    Public Sub Get_request_rend_la_reponse_a_chaque_appel()
        For i As Integer = 1 To 3
            Assert.Equal("recu n=" & i, config_interop.Get_request(serveur.Adresse & "/g?n=" & i))
        Next
    End Sub

    <Fact>
    Public Sub splitterTexte_coupe_en_morceaux_de_5000()
        ' 12000 characters give 5000 + 5000 + 2000, and an empty text gives no chunk at all.
        Assert.Equal({5000, 5000, 2000}, cytevik_web.splitterTexte(New String("a"c, 12000)).Select(Function(m) m.Length))
        Assert.Empty(cytevik_web.splitterTexte(""))
    End Sub

End Class
