' Records application errors in three places: an entry appended to a local text file, one or more
' GET requests to a remote log endpoint, and, if asked, a message box. Callers pass either an
' exception, whose overload takes the form and method names from the calling stack frame, or
' explicit strings to the main erreurlog overload. That overload builds the entry with
' ecrireErreurLog, which appends a recursive dump of the given controls from ecrireControles. It
' then writes the entry through ecrireLogErreur, cuts it into 5000-character pieces with
' splitterTexte and sends each piece to the address chosen by adresse_serveur_log. Every member is
' Shared and no state is kept between calls.
Imports System.Web
Imports System.Data.SqlClient
Imports System.Net
Imports System.IO
Imports System.Text
Public Class config_interop


    ''' <summary>
    ''' Cuts the text into consecutive pieces of splitApresXCaracteres characters, with a shorter
    ''' last piece. For example, 12000 characters with the default gives three pieces of 5000, 5000
    ''' and 2000.
    ''' </summary>
    Private Shared Function splitterTexte(ByVal texte As String, Optional ByVal splitApresXCaracteres As Integer = 5000) As String()
        Try
            ' A bound of -1 makes a zero-length array, so an empty input returns an empty array
            ' and the sending loop in erreurlog then runs zero times.
            Dim res(-1) As String
            Dim position As Integer
            While texte.Length > 0
                ' The array grows by one slot per piece, and UBound(res) then points at the new
                ' slot.
                ReDim Preserve res(UBound(res) + 1)
                position = splitApresXCaracteres
                ' Clamping the cut to the remaining length keeps Substring and Remove in range for
                ' the last piece.
                If texte.Length < position Then position = texte.Length
                res(UBound(res)) = texte.Substring(0, position)
                texte = texte.Remove(0, position)
            End While
            Return res
        Catch ex As Exception
            erreurlog("Cytevik_interop DLL", "splitterTexte", ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Where the setting SERVEUR_ERREUR_LOG (an environment variable such as http://127.0.0.1:8089)
    ''' is set, it takes the place of the log server's scheme and host; path and query stay.
    ''' </summary>
    Friend Shared Function adresse_serveur_log(ByVal url As String) As String
        Dim serveur As String = Environment.GetEnvironmentVariable("SERVEUR_ERREUR_LOG")
        If String.IsNullOrEmpty(serveur) Then Return url
        ' Skips past "://" and takes everything from the first "/" after the host, so only the
        ' path and query of url are kept behind the override.
        Return serveur.TrimEnd("/"c) & url.Substring(url.IndexOf("/"c, url.IndexOf("://") + 3))
    End Function
    ''' <summary>
    ''' Returns the whole response body as a string. Any exception, including the timeout, is caught
    ''' and the function then returns Nothing.
    ''' </summary>
    Public Shared Function Get_request(ByVal url As String) As String
        Try
            Dim objPHPRequete As HttpWebRequest = WebRequest.Create(url)
            ' The timeout is in milliseconds, so a request is given up after ten seconds.
            objPHPRequete.Timeout = 10000
            ' Both the response and its reader are disposed when the block exits, even on the
            ' early Return.
            Using objPHPResponse As HttpWebResponse = objPHPRequete.GetResponse(), objRequeteStream As New StreamReader(objPHPResponse.GetResponseStream)
                Return objRequeteStream.ReadToEnd
            End Using
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Wraps an exception for the string-based overload. A missing assembly or file is first
    ''' reported by its own message box, and the generic message at the end is then turned off so
    ''' the user does not see two boxes.
    ''' </summary>
    Public Shared Sub erreurlog(ByVal ex As Exception, Optional ByVal controles As Windows.Forms.Control.ControlCollection = Nothing, Optional ByVal Afficher_Message_erreur As Boolean = True, Optional ByVal enleverLesLayouts As Boolean = True)

        If TypeOf (ex) Is System.Reflection.ReflectionTypeLoadException Then

            Dim typeLoadException As System.Reflection.ReflectionTypeLoadException = CType(ex, System.Reflection.ReflectionTypeLoadException)
            Dim sb = New System.Text.StringBuilder()
            sb.Append("Les fichiers suivants sont introuvables :").Append(vbNewLine)
            ' Only loader failures that are FileNotFoundException contribute a file name; other
            ' loader exceptions are left out of the list.
            For Each exSub As Exception In typeLoadException.LoaderExceptions
                If TypeOf exSub Is System.IO.FileNotFoundException Then
                    sb.Append(DirectCast(exSub, System.IO.FileNotFoundException).FileName).Append(vbNewLine)
                End If
            Next
            MsgBox(sb.ToString)
            Afficher_Message_erreur = False
        End If

        If TypeOf (ex) Is System.IO.FileNotFoundException Then
            Dim sb = New System.Text.StringBuilder()
            sb.Append("Le fichier suivant est introuvable : ").Append(DirectCast(ex, System.IO.FileNotFoundException).FileName)
            MsgBox(sb.ToString)
            Afficher_Message_erreur = False
        End If


        Dim st As StackTrace = New StackTrace()
        ' Frame 0 is this method and frame 1 is its caller, so the entry is labelled with the
        ' caller's class and method rather than with erreurlog.
        Dim sf As StackFrame = st.GetFrame(1)
        Dim formulaire As String = sf.GetMethod.DeclaringType.Name
        Dim endroit As String = sf.GetMethod.Name
        ' Appends the stack at the point of logging after the exception's own trace, which shows
        ' where erreurlog was called from.
        Dim message As String = ex.ToString & vbNewLine & vbNewLine & vbNewLine & "STACK TRACE: " & vbNewLine & st.ToString
        erreurlog(formulaire, _
                endroit, _
                message, _
                controles, _
                Afficher_Message_erreur)
    End Sub

    Public Shared Sub erreurlog(ByVal formulaire As String, _
                        ByVal endroit As String, _
                        ByVal message As String, _
                        Optional ByVal controles As Windows.Forms.Control.ControlCollection = Nothing, _
                        Optional ByVal Afficher_Message_erreur As Boolean = True, _
                        Optional ByVal utilisateur As String = "non spécifié!", _
                        Optional ByVal message_erreur_reseau As String = "Une erreur réseau s'est produite !", _
                        Optional ByVal conn As ADODB.Connection = Nothing, _
                        Optional ByVal message_erreur_inatendu_cest_produite As String = "Une erreur inattendue s'est produite !", _
                        Optional ByVal titre_de_la_message_box As String = "", _
                        Optional ByVal varDebug As Boolean = False, _
                        Optional ByRef varErreurReseau As Integer = 0, _
                        Optional ByRef machine_id As String = "")


        ' The debug box shows the raw message before any other check, so it appears even when the
        ' network flag below ends the call.
        If varDebug Then
            MsgBox("ErreurLog: " & vbNewLine & vbNewLine & message)
        End If

        ' With varErreurReseau equal to 1, nothing is written locally, nothing is sent and no
        ' final message box is shown.
        If varErreurReseau = 1 Then
            ' on arrete le processus ici
            ' parce que l'erreur reseau est deja affichée
            Exit Sub
        End If


        ' The same formatted entry, with date, location and controls dump, is used both for the
        ' local file and for the remote pieces.
        Dim messageErreur As String = ecrireErreurLog(Afficher_Message_erreur, _
                                                        formulaire, _
                                                        endroit, _
                                                        message, _
                                                        controles)

        ' enregistrement de l'erreur dans un fichier log LOCAL
        ecrireLogErreur(messageErreur)

        'Boucle de copie des erreur pour etre ecrit
        'en requette GET vers le serveur
        Dim laMachine As String = "laMachine=" & System.Environment.MachineName
        Dim leUser As String = "leUser=" & System.Web.HttpUtility.UrlEncode(utilisateur & " (" & System.Environment.UserName & ")")
        Dim leFormulaire As String = "leFormulaire=" & System.Web.HttpUtility.UrlEncode(formulaire)
        Dim endroit_ret As String = "endroit=" & System.Web.HttpUtility.UrlEncode(endroit)

        Dim leProjet As String = "leProjet=" & System.Windows.Forms.Application.ProductName
        Dim laVersion As String = "laVersion=" & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString

        Dim machine_id_ret As String = "machine_id=" & machine_id

        Dim host As String = adresse_serveur_log("https://www.errorlog.example/erreurLog/ajouterErreur.php")

        ' on vas separer la requette get 
        ' 5000 caractere par 5000 car en GET le message ne peut pas etre content 30000 caractere.
        ' (c'est donc un spliter, qui ne vise qu'a separer les long messages en plusieur bout de 5000 caractere)
        Dim monMessageSplitter() As String = splitterTexte(messageErreur)

        Dim leMessageTemp As String
        Dim request As String
        ' Pieces are sent from the last to the first, so the server receives them in reverse
        ' order. A 12000-character entry sends piece 2 (2000 chars), then piece 1, then piece 0.
        For i = UBound(monMessageSplitter) To 0 Step -1
            leMessageTemp = System.Web.HttpUtility.UrlEncode(monMessageSplitter(i))
            ' URL encoding can lengthen a piece well beyond 5000 characters: a space becomes one
            ' character, but a non-ASCII letter becomes several escape triplets. The encoded text
            ' is therefore cut at 7000 characters, which may drop the end of a piece.
            Dim taille As Integer = 7000
            If leMessageTemp.Length < taille Then taille = leMessageTemp.Length
            leMessageTemp = leMessageTemp.Substring(0, taille)
            Dim leMessage As String = "leMessage=" & leMessageTemp
            request = laMachine & "&" & leUser & "&" & leMessage & "&" & leFormulaire & "&" & endroit_ret & "&" & leProjet & "&" & laVersion & "&" & machine_id_ret

            Dim laRequete As New Cytevik.Web.Request()
            laRequete.envoieRequete(host, request, Cytevik.Web.Request.requestMethode.GetResquest)
        Next

        ' on affiche le message a l'utilisateur seulement si c'est necessaire
        If Afficher_Message_erreur Then
            ' Shows the raw message passed in, not the formatted entry that was logged.
            MsgBox(message.ToString, MsgBoxStyle.Exclamation)
        End If
    End Sub


    'enregistrement de l'erreur dans un fichier log LOCAL
    Private Shared Function ecrireErreurLog(ByVal afficheAuClient As Boolean, _
                                    ByVal formulaire As String, _
                                    ByVal endroit As String, _
                                    ByVal message As String, _
                                    ByVal controles As Windows.Forms.Control.ControlCollection) As String


        Dim texte As String = ""
        texte += "********************Nouvelle entrée********************" & vbNewLine
        ' DayOfWeek counts from Sunday as 0, which matches the order of DayNames, so the weekday
        ' name lines up with the date.
        texte += System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.DayNames(Now.DayOfWeek) & " " & Now.ToLongDateString & " à " & Now.ToLongTimeString & vbNewLine
        texte += vbNewLine
        texte += "Formulaire: " & formulaire & vbNewLine
        texte += "Endroit: " & endroit & vbNewLine
        If afficheAuClient Then
            texte += "Affichée au client ? : Oui" & vbNewLine
        Else
            texte += "Affichée au client ? : Non" & vbNewLine
        End If
        texte += message & vbNewLine
        texte += vbNewLine
        ' An empty string is added when no controls were given, so the entry then ends after the
        ' message.
        texte += ecrireControles(controles)

        Return texte

    End Function
    ''' <summary>
    ''' Appends to historique_erreur.txt in the application's startup folder, in UTF-8, and creates
    ''' the file if needed. Any failure is swallowed so that logging never raises.
    ''' </summary>
    Public Shared Sub ecrireLogErreur(ByVal texte As String)

        Try


            Dim sw As StreamWriter
            'Pour écrire dans le fichier :
            sw = New StreamWriter(System.Windows.Forms.Application.StartupPath & "\historique_erreur.txt", True, System.Text.Encoding.UTF8) 'True pour ajouter, False écrase le fichier

            'write a line of text
            Dim res = texte.Split(vbCr)

            ' Splitting on CR and removing LF from each piece turns every CRLF into one written
            ' line. A bare LF is removed without a break, so text separated only by LF ends up on
            ' a single line.
            For i = 0 To UBound(res)
                sw.WriteLine(res(i).Replace(vbCrLf, "").Replace(vbLf, "").Replace(Chr(14), ""))
            Next
            'close the file
            sw.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds a nested &lt;ul&gt;/&lt;li&gt; list of the named controls and their current values,
    ''' recursing into each control's children. Nothing returns an empty string, and an empty
    ''' collection returns "&lt;ul&gt;&lt;/ul&gt;".
    ''' </summary>
    Friend Shared Function ecrireControles(ByVal controles As Windows.Forms.Control.ControlCollection) As String

        Dim texte As String = ""

        If Not controles Is Nothing Then

            texte += "<ul>"
            For Each unControle As Windows.Forms.Control In controles
                ' Types are matched exactly, so a subclass of a listed control falls through to
                ' the name-only branch. Third-party controls are recognised by their full type
                ' name and read late-bound through Object.
                If unControle.GetType Is GetType(Windows.Forms.Label) OrElse unControle.GetType.ToString = "Infragistics.Win.Misc.UltraLabel" Then
                    ' Labels whose names start with "lbl" or "label" are skipped together with any
                    ' children they hold.
                    If unControle.Name.StartsWith("lbl") OrElse unControle.Name.StartsWith("label") Then
                        Continue For
                    End If
                End If
                ' A control with an empty Name is skipped, and because the recursion sits inside
                ' this branch, its children are never listed.
                If unControle.Name <> "" Then
                    texte += "<li>"
                    If unControle.GetType() Is GetType(Windows.Forms.Label) OrElse unControle.GetType.ToString = "Infragistics.Win.Misc.UltraLabel" Then
                        texte += unControle.Name & ".text = """ & unControle.Text & """"
                    ElseIf unControle.GetType Is GetType(Windows.Forms.TextBox) OrElse unControle.GetType.ToString = "Infragistics.Win.UltraWinEditors.UltraTextEditor" Then
                        texte += unControle.Name & ".text = """ & unControle.Text & """"
                    ElseIf unControle.GetType Is GetType(Windows.Forms.RichTextBox) Then
                        texte += unControle.Name & ".text = """ & unControle.Text & """"
                    ElseIf unControle.GetType.ToString = "Infragistics.Win.FormattedLinkLabel.UltraFormattedTextEditor" Then
                        texte += unControle.Name & ".value = """ & CObj(unControle).Value & """"
                    ElseIf unControle.GetType Is GetType(Windows.Forms.CheckBox) Then
                        Dim Cast As Windows.Forms.CheckBox = unControle
                        texte += Cast.Name & ".checked = " & Cast.Checked.ToString
                    ElseIf unControle.GetType.ToString = "Infragistics.Win.UltraWinEditors.UltraCheckEditor" Then
                        Dim Cast As Object = unControle
                        texte += Cast.Name & ".checked = " & Cast.Checked.ToString
                    ElseIf unControle.GetType Is GetType(Windows.Forms.RadioButton) Then
                        Dim Cast As Windows.Forms.RadioButton = unControle
                        texte += Cast.Name & ".checked = " & Cast.Checked.ToString
                    ElseIf unControle.GetType.ToString = "Infragistics.Win.UltraWinEditors.UltraOptionSet" Then
                        texte += unControle.Name & ".value = " & CObj(unControle).Value
                    ElseIf unControle.GetType Is GetType(Windows.Forms.ComboBox) Then
                        texte += unControle.Name & ".text = """ & unControle.Text & """"
                    ElseIf unControle.GetType.ToString = "Infragistics.Win.UltraWinEditors.UltraComboEditor" Then
                        Dim Cast As Object = unControle
                        texte += unControle.Name & ".selectedIndex = " & Cast.SelectedIndex
                        ' With SelectedIndex at -1 no item is selected, so only the index and the
                        ' text are written.
                        If Cast.SelectedIndex <> -1 Then
                            texte += ", .value = " & Cast.Value.ToString
                        End If
                        texte += ", .text = """ & Cast.Text & """"

                    ElseIf unControle.GetType.ToString = "Infragistics.Win.UltraWinSchedule.UltraCalendarCombo" Then
                        Dim Cast As Object = unControle
                        texte += unControle.Name & ".value = "
                        ' Tells an unset value ("nothing") apart from a database null ("null")
                        ' before the value itself is appended.
                        If Cast.Value Is Nothing Then
                            texte += "nothing"
                        ElseIf IsDBNull(Cast.Value) Then
                            texte += "null"
                        Else
                            texte += Cast.Value
                        End If
                    ElseIf unControle.GetType.ToString = "Infragistics.Win.UltraWinEditors.UltraDateTimeEditor" Then
                        Dim Cast As Object = unControle
                        texte += unControle.Name & ".value = "
                        If Cast.Value Is Nothing Then
                            texte += "nothing"
                        ElseIf IsDBNull(Cast.Value) Then
                            texte += "null"
                        Else
                            texte += Cast.Value
                        End If
                    Else
                        texte += unControle.Name
                    End If
                    texte += "</li>"
                    ' The children's list is placed right after the parent's closing </li> tag, as
                    ' a sibling of it.
                    texte += ecrireControles(unControle.Controls)
                End If


            Next
            texte += "</ul>"
        End If

        Return texte
    End Function


End Class
