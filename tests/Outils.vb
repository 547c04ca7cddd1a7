''' <summary>
''' Test helpers: the data folder, and a single-threaded apartment with a message loop that
''' closes every message box it meets, keeping its text.
''' </summary>
Public Module Outils

    Public Function Chemin(ByVal nom As String) As String
        Return IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Outils).Assembly.Location), "data", nom)
    End Function

    ''' <summary>
    ''' Runs action on a new STA thread. Every 100 ms, while a dialog runs, each message box is
    ''' closed and its text kept; every other open form is handed to pendant, if given.
    ''' </summary>
    Public Function SurSTA(ByVal action As Action, Optional ByVal pendant As Action(Of Form) = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        Dim erreur As Exception = Nothing
        Dim fil As New Threading.Thread(
            Sub()
                Using minuterie As New Timer With {.Interval = 100}
                    AddHandler minuterie.Tick,
                        Sub()
                            For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(o) Not o.InvokeRequired).ToList()
                                If f.GetType().Name = "MessageBoxForm" Then
                                    messages.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                    f.Close()
                                ElseIf pendant IsNot Nothing AndAlso f.Visible Then
                                    Try
                                        pendant(f)
                                    Catch ex As Exception
                                        erreur = ex
                                        f.Close()
                                    End Try
                                End If
                            Next
                        End Sub
                    minuterie.Start()
                    Try
                        action()
                    Catch ex As Exception
                        If erreur Is Nothing Then erreur = ex
                    End Try
                End Using
            End Sub)
        fil.SetApartmentState(Threading.ApartmentState.STA)
        fil.Start()
        fil.Join()
        If erreur IsNot Nothing Then Throw New Exception(erreur.ToString(), erreur)
        Return messages
    End Function

    ''' <summary>
    ''' Reads a private field or property of excelEngine's own objects.
    ''' </summary>
    Public Function Prive(ByVal objet As Object, ByVal nom As String) As Object
        Const drapeaux As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim champ As Reflection.FieldInfo = objet.GetType().GetField(nom, drapeaux)
        If champ IsNot Nothing Then Return champ.GetValue(objet)
        Return objet.GetType().GetProperty(nom, drapeaux).GetValue(objet)
    End Function

    ''' <summary>
    ''' Calls a private method of excelEngine's own objects.
    ''' </summary>
    Public Function Appeler(ByVal objet As Object, ByVal nom As String, ParamArray ByVal arguments() As Object) As Object
        Return objet.GetType().GetMethod(nom, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(objet, arguments)
    End Function

End Module
