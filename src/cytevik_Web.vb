' Sends HTTP requests and reports errors and messages to a remote log server from a Windows Forms
' application. erreurlog writes an error block to a local file, cuts it with splitterTexte, and
' sends each piece through the shared Get_request, whose outcome is ignored. It then may show a
' message or end the process. The envoyerMessageGenerique overloads use the same split-and-send
' path for free-form messages with two colours. The Request class runs one GET or POST on a
' background thread: callers start it with envoieRequete, poll terminee, then read erreur and
' reponse.
Imports System.Web
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Reflection
Imports System.Drawing
Imports ADODB
Imports System.Windows.Forms

Partial Public Class cytevik_web

    ''' <summary>
    ''' Fires a GET and discards the response. Any failure, including the 6000 ms timeout, is
    ''' swallowed, so callers get no signal that the request failed.
    ''' </summary>
    Public Shared Sub Get_request(ByVal url As String)

        Try
            Dim request As HttpWebRequest = HttpWebRequest.Create(url)
            request.Timeout = 6000
            Dim response As System.Net.HttpWebResponse = request.GetResponse()
            response.Close()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Posts form-encoded data and returns the response body. On any exception it returns the
    ''' exception's message instead, so a server reply and a failure both come back as plain text.
    ''' </summary>
    Public Shared Function Post_request(ByVal url As String, ByVal data As String, Optional ByVal pause As Integer = 8000) As String

        Try
            Dim request As HttpWebRequest = WebRequest.Create(url)
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            ' ContentLength must be the UTF-8 byte count, not the character count, to match what
            ' the StreamWriter below writes (UTF-8 by default). For example, "é=1" is 3 characters
            ' but 4 bytes.
            request.ContentLength = Encoding.UTF8.GetByteCount(data)
            Dim stream As New StreamWriter(request.GetRequestStream)
            stream.Write(data)
            stream.Close()
            Dim SuperResponse As System.Net.HttpWebResponse = request.GetResponse()
            Dim sr As StreamReader = New StreamReader(SuperResponse.GetResponseStream())
            Dim responseString As String = sr.ReadToEnd()
            sr.Close()
            Return responseString
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

#Region "erreur log"

    ''' <summary>
    ''' Builds the text of one log entry: a separator line, the current day name with long date and
    ''' time, the form and location, the message, a blank line, then whatever
    ''' config_interop.ecrireControles returns for controles. erreurlog both writes this text
    ''' locally and sends it remotely.
    ''' </summary>
    Private Shared Function ecrireErreurLog(ByVal formulaire As String, ByVal endroit As String, ByVal message As String, ByVal controles As Control.ControlCollection) As String

        Dim texte As String = ""
        texte += "********************Nouvelle entrée********************" & vbNewLine
        texte += System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.DayNames(Now.DayOfWeek) & " " & Now.ToLongDateString() & " à " & Now.ToLongTimeString & vbNewLine
        texte += vbNewLine
        texte += "Formulaire: " & formulaire & vbNewLine
        texte += "Endroit: " & endroit & vbNewLine
        texte += message & vbNewLine

        texte += vbNewLine
        texte += config_interop.ecrireControles(controles)

        Return texte

    End Function

    ''' <summary>
    ''' Appends texte in UTF-8 to historique_erreur.txt beside the executable, creating the file if
    ''' it is absent. Every exception, I/O or otherwise, is swallowed, so writing the log never
    ''' raises to the caller.
    ''' </summary>
    Public Shared Sub ecrireLogErreur(ByVal texte As String)

        Try

            Dim file As New StreamWriter(Application.StartupPath & "\historique_erreur.txt", True, System.Text.Encoding.UTF8)

            ' Passing vbCrLf where a Char is expected keeps only its first character, so the split
            ' is on carriage returns. Each later piece still begins with a line feed, which the
            ' Replace calls below strip before WriteLine adds its own line ending.
            Dim text_split() As String = texte.Split(vbCrLf)
            For i As Integer = 0 To UBound(text_split)

                file.WriteLine(text_split(i).Replace(vbCrLf, "").Replace(vbLf, "").Replace(Chr(14), ""))

            Next

            file.Close()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Handles errors in a fixed order: an optional debug pop-up, an early return when
    ''' varErreurReseau is already 1, the local file entry, and a chunked remote upload. It ends
    ''' with either a network-error message and a killed process (when conn reports ADO errors) or
    ''' an optional generic message.
    ''' </summary>
    Public Shared Sub erreurlog(ByVal formulaire As String, ByVal endroit As String, ByVal message As String, Optional ByVal controles As Control.ControlCollection = Nothing, Optional ByVal Afficher_Message_erreur As Boolean = True, Optional ByVal utilisateur As String = "non spécifié!", Optional ByVal message_erreur_reseau As String = "Une erreur réseau s'est produite !", Optional ByVal conn As Connection = Nothing, Optional ByVal message_erreur_inatendu_cest_produite As String = "Une erreur inattendue s'est produite !", Optional ByVal titre_de_la_message_box As String = "", Optional ByVal varDebug As Boolean = False, Optional ByRef varErreurReseau As Integer = 0)

        If varDebug Then
            MsgBox("ErreurLog: " & vbCrLf & vbCrLf & message)
        End If

        If varErreurReseau = 1 Then
            Exit Sub
        End If

        Dim texte As String = ecrireErreurLog(formulaire, endroit, message, controles)
        ecrireLogErreur(texte)

        ' These parameters are reused for every chunk. User, form and location are URL-encoded,
        ' while machine name, product name and version are appended as they are.
        Dim laMachine As String = "laMachine=" + Environment.MachineName()
        Dim leUser As String = "leUser=" + HttpUtility.UrlEncode(utilisateur + " (" + Environment.UserName() + ")")
        Dim leFormulaire As String = "leFormulaire=" + HttpUtility.UrlEncode(formulaire)
        Dim endroitInsertion As String = "endroit=" + HttpUtility.UrlEncode(endroit)
        Dim leProjet As String = "leProjet=" + Application.ProductName
        ' This is the version of the assembly containing this code, which can differ from the
        ' product name's entry application.
        Dim uneVersion As String = "laVersion=" + System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString()
        Dim url_erreur_log As String = config_interop.adresse_serveur_log("http://www.logserver.example/erreurLog/ajouterErreur.php")

        ' The entry is cut into pieces of at most 5000 characters, each sent as its own GET.
        Dim tab_erreur() As String = splitterTexte(texte)

        ' Chunks are sent from last to first, so the server receives the tail of the entry before
        ' its header.
        For i As Integer = UBound(tab_erreur) To 0 Step -1

            Dim leMessage As String = HttpUtility.UrlEncode(tab_erreur(i))
            Dim max As Integer = 7000
            ' URL-encoding can grow a chunk far past 5000 characters, so the encoded form is
            ' capped at 7000. For example, 5000 copies of é encode to 30000 characters (%c3%a9
            ' each) and are cut to the first 7000.
            If leMessage.Length < max Then
                max = leMessage.Length
            End If
            leMessage = leMessage.Substring(0, max)
            Dim leMessageEncoder As String = "leMessage=" + leMessage
            Dim postRequestString As String = laMachine + "&" + leUser + "&" + leMessageEncoder + "&" + leFormulaire + "&" + endroitInsertion + "&" + leProjet + "&" + uneVersion
            Get_request(url_erreur_log & "?" & postRequestString)

        Next

        ' ADO errors on conn are treated as a network failure: varErreurReseau is set, the user is
        ' told, and the process is killed at once, so no code after this call runs.
        If Not conn Is Nothing AndAlso conn.Errors.Count > 0 Then
            varErreurReseau = 1
            MsgBox(message_erreur_reseau)
            Process.GetCurrentProcess().Kill()
        Else
            If Afficher_Message_erreur Then
                MsgBox(message_erreur_inatendu_cest_produite, , titre_de_la_message_box)
            End If
        End If

    End Sub
#End Region

#Region "message generique"
    ''' <summary>
    ''' Sends a free-form message to the generic-message endpoint in chunks, last chunk first. The
    ''' two colours are appended unencoded as given, by default the hex strings CCD5E1 and F7F7F7.
    ''' </summary>
    Public Shared Sub envoyerMessageGenerique(ByVal message As String, Optional ByVal couleurFonce As String = "CCD5E1", Optional ByVal couleurPale As String = "F7F7F7")
        Dim url_erreur_log As String = config_interop.adresse_serveur_log("http://www.logserver.example/erreurLog/ajouterMessageGenerique.php?")

        Dim tabMsg() As String = splitterTexte(message)

        For i As Integer = UBound(tabMsg) To 0 Step -1

            Dim url_erreur_log_retour As String = url_erreur_log
            url_erreur_log_retour += "leMessage=" & HttpUtility.UrlEncode(tabMsg(i))

            url_erreur_log_retour += "&couleur1=" & couleurFonce
            url_erreur_log_retour += "&couleur2=" & couleurPale

            Get_request(url_erreur_log_retour)

        Next

    End Sub

    ''' <summary>
    ''' Works like the string overload, but formats each Color as decimal R-G-B text and sends the
    ''' chunks first to last. For example, Color.FromArgb(204, 213, 225) becomes 204-213-225.
    ''' </summary>
    Public Shared Sub envoyerMessageGenerique(ByVal message As String, ByVal couleurFonce As Color, ByVal couleurPale As Color)
        Dim url_erreur_log As String = config_interop.adresse_serveur_log("http://www.logserver.example/erreurLog/ajouterMessageGenerique.php?")

        Dim couleurFonceStr As String
        ' The string starts as Nothing, and string concatenation treats Nothing as empty, so the
        ' first += leaves just the red value and a dash.
        couleurFonceStr += couleurFonce.R & "-"
        couleurFonceStr += couleurFonce.G & "-"
        couleurFonceStr &= couleurFonce.B

        Dim couleurPaleStr As String
        couleurPaleStr += couleurPale.R & "-"
        couleurPaleStr += couleurPale.G & "-"
        couleurPaleStr &= couleurPale.B

        Dim tabMsg() As String = splitterTexte(message)

        For i As Integer = 0 To UBound(tabMsg)

            Dim url_erreur_log_retour As String = url_erreur_log
            url_erreur_log_retour += "leMessage=" & HttpUtility.UrlEncode(tabMsg(i))

            url_erreur_log_retour += "&couleur1=" & couleurFonceStr
            url_erreur_log_retour += "&couleur2=" & couleurPaleStr

            Get_request(url_erreur_log_retour)

        Next

        Get_request(url_erreur_log)

    End Sub

    ''' <summary>
    ''' Picks both colours at random and delegates to the Color overload. Random.Next(1, 255)
    ''' returns 1 to 254, so no channel is 0 or 255. The Boolean argument serves to select this
    ''' overload.
    ''' </summary>
    Public Shared Sub envoyerMessageGenerique(ByVal message As String, ByVal passerCeParametrePourAvoirCouleursRandom As Boolean)

        Dim couleurFonce As Color
        Dim couleurPale As Color

        With New System.Random

            couleurFonce = Color.FromArgb(.Next(1, 255), .Next(1, 255), .Next(1, 255))

            couleurPale = Color.FromArgb(.Next(1, 255), .Next(1, 255), .Next(1, 255))

        End With

        envoyerMessageGenerique(message, couleurFonce, couleurPale)

    End Sub

#End Region

#Region "splitter un texte"
    ''' <summary>
    ''' Cuts texte into consecutive pieces of at most splitApresXCaracteres characters, in order.
    ''' For example, 12000 characters with the default give 5000, 5000 and 2000. An empty string
    ''' yields an empty array (UBound -1), so callers' loops run zero times. texte must not be
    ''' Nothing, and the size must be greater than zero.
    ''' </summary>
    Public Shared Function splitterTexte(ByVal texte As String, Optional ByVal splitApresXCaracteres As Integer = 5000) As String()

        Dim tab(-1) As String

        While texte.Length > 0

            ' Grows the array by one slot per piece while keeping earlier pieces. The first pass
            ' turns the empty tab(-1) into a one-element array.
            ReDim Preserve tab(tab.Length)

            Dim longueurMax As Integer = splitApresXCaracteres

            If texte.Length < longueurMax Then
                longueurMax = texte.Length
            End If

            tab(UBound(tab)) = texte.Substring(0, longueurMax)

            texte = texte.Remove(0, longueurMax)

        End While

        Return tab

    End Function
#End Region

End Class

Namespace Cytevik.Web

    ''' <summary>
    ''' Runs one HTTP request at a time on a background thread and exposes its outcome through
    ''' polled properties. An instance can be reused, because each envoieRequete resets the state.
    ''' </summary>
    Public Class Request

        ''' <summary>
        ''' Thread_Launch acts only on these two values. Any other methode starts a thread that
        ''' sends nothing, and terminee then stays False.
        ''' </summary>
        Public Enum requestMethode
            PostRequest = 1
            GetResquest = 2
        End Enum

        Private requestTerminee As Boolean = False
        Private requestErreur As Boolean = False
        Private requestReponse As String
        Private requestURL As String
        Private requestDATA As String
        Private methodeUtilsee As requestMethode

        Private erreurString As String = ""

        Private threadHttpRequest As System.Threading.Thread

        ''' <summary>
        ''' Starts the request on a new thread and returns at once, so callers must poll terminee.
        ''' For GET, data is appended after "?" unchanged, so it must already be an encoded query
        ''' string.
        ''' </summary>
        Public Sub envoieRequete(ByVal url As String, ByVal data As String, ByVal methode As requestMethode)

            SetAllowUnsafeHeaderParsing20()

            ' The previous request's thread is awaited and the result reset before the new thread
            ' starts, so a poller does not read the previous request's outcome as the new one.
            If threadHttpRequest IsNot Nothing Then threadHttpRequest.Join()
            requestReponse = ""
            erreurString = ""
            requestErreur = False
            requestTerminee = False
            Me.requestURL = url
            Me.requestDATA = data
            Me.methodeUtilsee = methode

            Dim threadStart As New System.Threading.ThreadStart(AddressOf Thread_Launch)

            threadHttpRequest = New System.Threading.Thread(threadStart)
            threadHttpRequest.Priority = System.Threading.ThreadPriority.Highest
            threadHttpRequest.Start()

        End Sub

        Private Sub Thread_Launch()

            Select Case methodeUtilsee
                Case requestMethode.GetResquest
                    Me.Get_request(requestURL & "?" & requestDATA)
                Case requestMethode.PostRequest
                    Me.Post_request(requestURL, requestDATA)
            End Select

        End Sub

        ''' <summary>
        ''' Ends the worker thread. The Finally blocks of the request methods call it from that same
        ''' thread, so the thread aborts itself once the result fields are set.
        ''' </summary>
        Private Sub killThread()

            Try
                threadHttpRequest.Abort()
            Catch
            End Try

        End Sub

        ''' <summary>
        ''' Sends a GET with a 10000 ms timeout. On success reponse gets the body and erreur is
        ''' False. On failure erreur is True, reponse stays empty, and _erreurString holds the full
        ''' exception text with its stack trace.
        ''' </summary>
        Private Sub Get_request(ByVal url As String)

            Dim responseStream As IO.StreamReader = Nothing
            Dim responseString As String = ""

            Try

                Dim requestObject As HttpWebRequest = WebRequest.Create(url)
                requestObject.Method = "GET"
                requestObject.Timeout = 10000
                Dim responseObject As HttpWebResponse = requestObject.GetResponse
                responseStream = New IO.StreamReader(responseObject.GetResponseStream)
                responseString = responseStream.ReadToEnd

                responseStream.Close()
                responseStream.Dispose()

                'réussi
                Me.requestReponse = responseString
                Me.requestErreur = False
                Me.requestTerminee = True

            Catch ex As Exception

                Try

                    responseStream.Close()
                    responseStream.Dispose()

                Catch
                End Try

                Me.requestErreur = True
                Me.requestTerminee = True
                Me.erreurString = ex.ToString

            Finally

                Me.requestTerminee = True
                killThread()

            End Try

        End Sub

        ''' <summary>
        ''' Sends a POST with a 10000 ms timeout and a form-encoded body. Nothing as data is sent as
        ''' an empty body with ContentLength 0. It sets the same fields as Get_request, except that
        ''' a failure leaves _erreurString at the empty value envoieRequete assigned.
        ''' </summary>
        Private Sub Post_request(ByVal url As String, ByVal data As String)

            Dim responseStream As IO.StreamReader = Nothing
            Dim responseString As String = ""

            Dim requestStream As IO.StreamWriter = Nothing

            Try
                ' Create Requests and set data
                Dim request As HttpWebRequest = WebRequest.Create(url)
                request.Timeout = 10000
                request.Method = "POST"
                request.ContentType = "application/x-www-form-urlencoded"
                If IsNothing(data) Then
                    data = ""
                End If
                request.ContentLength = Encoding.UTF8.GetByteCount(data)

                requestStream = New StreamWriter(request.GetRequestStream)
                requestStream.Write(data)
                requestStream.Close()
                requestStream.Dispose()

                ' Get response stream
                Dim response As HttpWebResponse = request.GetResponse
                responseStream = New StreamReader(response.GetResponseStream)
                responseString = responseStream.ReadToEnd

                ' close and clean streams
                responseStream.Close()
                responseStream.Dispose()

                'réussi
                Me.requestReponse = responseString
                Me.requestErreur = False
                Me.requestTerminee = True

            Catch ex As Exception

                ' Either stream may still be Nothing, depending on where the failure happened. The
                ' surrounding Try absorbs the resulting exception.
                Try
                    requestStream.Close()
                    responseStream.Close()
                    responseStream.Dispose()
                    requestStream.Dispose()
                Catch
                End Try

                Me.requestErreur = True
                Me.requestTerminee = True

            Finally
                Me.requestTerminee = True
                killThread()
            End Try

        End Sub

        ''' <summary>
        ''' Callers should wait until this is True, then check erreur before using reponse, which is
        ''' an empty string after a failure.
        ''' </summary>
        Public ReadOnly Property terminee() As Boolean
            Get
                Return requestTerminee
            End Get
        End Property

        Public ReadOnly Property erreur() As Boolean
            Get
                Return requestErreur
            End Get
        End Property

        Public ReadOnly Property reponse() As String
            Get
                Return requestReponse
            End Get
        End Property

        Public ReadOnly Property _erreurString() As String
            Get
                Return erreurString
            End Get
        End Property

        ''' <summary>
        ''' Reflection sets a private flag on the framework's shared settings section, so lenient
        ''' header parsing applies to every HttpWebRequest in the process, not only this one. This
        ''' runs on every envoieRequete call. Where the runtime has no such field (Mono), the flag is
        ''' left as it is.
        ''' </summary>
        Private Sub SetAllowUnsafeHeaderParsing20()
            'Get the assembly that contains the internal class
            Dim aSettingsSection As New System.Net.Configuration.SettingsSection()
            Dim aNetAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetAssembly(aSettingsSection.GetType())
            Dim anInstance As Object
            ' args is never assigned, and InvokeMember treats Nothing as an empty argument list
            ' for the property get.
            Dim args() As Object
            'Use the assembly in order to get the internal type for the internal class
            Dim aSettingsType As Type = aNetAssembly.GetType("System.Net.Configuration.SettingsSectionInternal")
            'Use the internal static property to get an instance of the internal settings class. 
            'If the static instance isn't created already the invocation will create it.
            anInstance = aSettingsType.InvokeMember("Section", BindingFlags.Static Or BindingFlags.GetProperty Or BindingFlags.NonPublic, Nothing, Nothing, args)
            'Locate the private bool field that tells the framework if unsafe header parsing is allowed
            Dim aUseUnsafeHeaderParsing As System.Reflection.FieldInfo = aSettingsType.GetField("useUnsafeHeaderParsing", BindingFlags.NonPublic Or BindingFlags.Instance)
            If aUseUnsafeHeaderParsing IsNot Nothing Then aUseUnsafeHeaderParsing.SetValue(anInstance, True)
        End Sub

    End Class

End Namespace
