''' <summary>
''' Plays the Excel macro's part: creates the library's classes, sets their properties, calls them
''' and prints the result. One verb per entry that a macro uses; see the README.
''' </summary>
Module Macro

    <STAThread>
    Sub Main(ByVal args() As String)
        Select Case args(0)
            Case "liste", "cache"
                liste(args)
            Case "arbre"
                Dim arbre As New cytevik_treeview With {.path_excel = args(1), .nom_feuille_entete_recette = args(2), .nom_feuille_details_recette = args(3),
                                                        .nom_feuille_composantes = args(4), .size_fenetre_largeur = 640, .size_fenetre_hauteur = 420}
                For Each niveau As String In args.Skip(5)
                    arbre.ajouter_Niveau_arborescence(CInt(niveau.Split("="c)(0)), niveau.Split("="c)(1))
                Next
                arbre.afficher_Interface()
                Console.WriteLine(arbre.valeur_retour)
            Case "donnees"
                Dim excel As New excel_cytevik(args(1))
                excel.set_feuille(args(2))
                Call New cytevik_visualdatasource(excel.get_dataset_filtrer()) With {.Text = args(2)}.ShowDialog()
            Case "progression"
                Dim barre As New progressBar With {.p_valeur_min = 0, .p_valeur_max = CInt(args(1)), .p_titre = "Progression"}
                barre.Show()
                For i As Integer = 1 To CInt(args(1))
                    Threading.Thread.Sleep(300)
                    barre.actualiser()
                Next
            Case "assemblage"
                assemblage(args(1), args(2))
            Case "presse-papiers"
                Clipboard.SetData("Test1.ListeAssemblage", New ListeAssemblage(args.Skip(1).ToArray(), Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing))
                Call New Cytevik_Dataset().ChargerDataset("", "")
        End Select
        ' The dialogs left undisposed are finalized now, while the display is still there.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    ''' <summary>
    ''' liste|cache workbook sheet letters return-letter [group-letter values] then, for cache,
    ''' start-cell [columns prompt] [locked-cells].
    ''' </summary>
    Private Sub liste(ByVal args() As String)
        Dim f As New Form1 With {.chemin_fichier = args(1), .feuille_a_charger = args(2), .colonne_visible = args(3).Split(","c),
                                 .colonne_de_retour = args(4), .laSize = {"900", "500"}, .titre_fenetre = args(2)}
        Dim suite As New Queue(Of String)(args.Skip(5))
        If suite.Count > 0 AndAlso Char.IsLetter(suite.Peek().Last()) Then
            f.colonne_affichage_pourGroupe = suite.Dequeue()
            f.valeur_contrainte_pourGroupe = suite.Dequeue().Split(","c)
        End If
        Dim feuille As New Excel.Worksheet
        If args(0) = "cache" Then
            f.mode_cacher = True
            f._excel_worksheet = feuille
            feuille.Range(suite.Dequeue()).Activate()
            If suite.Count > 0 AndAlso IsNumeric(suite.Peek()) Then
                f.popup_nombre_colonne_deplacement = CInt(suite.Dequeue())
                f.popup_direction_decalage = Form1.direction.droite
                f.popup_string_afficher = suite.Dequeue()
            End If
            If suite.Count > 0 Then
                For Each adresse As String In suite.Dequeue().Split(","c)
                    feuille.Range(adresse).Locked = True
                Next
            End If
        End If
        f.initialiser()
        f.ShowDialog()
        If args(0) = "liste" Then
            Console.WriteLine(f.valeurRetour)
        Else
            For Each cellule As KeyValuePair(Of String, Object) In feuille.Valeurs
                Console.WriteLine(cellule.Key & " = " & CStr(cellule.Value))
            Next
            Console.WriteLine("ActiveCell = " & feuille.Application.ActiveCell.Name)
        End If
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Each row of the sheet (No, Code, Produit1, Type1, Type2, Produit2, description), titles in
    ''' the first filled row, goes through AddRow; the result of traiterDonnee is printed.
    ''' </summary>
    Private Sub assemblage(ByVal classeur As String, ByVal nom As String)
        Dim excel As New excel_cytevik(classeur)
        excel.set_feuille(nom)
        Dim donnees As New Cytevik_Dataset
        For Each rangee As DataRow In excel.get_dataset_filtrer().Tables(0).Rows
            donnees.AddRow(rangee(0), rangee(1), rangee(2), rangee(3), rangee(4), rangee(5), rangee(6))
        Next
        Dim tableau(,) As String = donnees.traiterDonnee()
        For i As Integer = 0 To tableau.GetUpperBound(0)
            Console.WriteLine(String.Join(" | ", Enumerable.Range(0, 9).Select(Function(c) tableau(i, c))))
        Next
    End Sub

End Module
