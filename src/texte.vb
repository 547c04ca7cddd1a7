''' <summary>
''' Holds French and English interface strings in a Hashtable keyed by language name, underscore,
''' then key. get_texte builds the key from the enum member name, so (anglais, "annuler") looks up
''' anglais_annuler and returns "Cancel". A key that is absent, including one differing only in
''' letter case, returns that language's texte_invalide entry. The result is typed Object, so
''' callers convert it. A new entry needs a key not already added, because Hashtable.Add throws on a
''' duplicate and the constructor would fail.
''' </summary>
Public Class texte

    Private tb_texte As Hashtable = New Hashtable

    Public Enum type_langue

        francais
        anglais

    End Enum

    Public Sub New()

        tb_texte.Add("francais_glissez_une_colonne_ici_pour_grouper_par_cette_colonne", "Glissez une colonne ici pour grouper par cette colonne")
        tb_texte.Add("anglais_glissez_une_colonne_ici_pour_grouper_par_cette_colonne", "Drop a column header here to group by this column")

        tb_texte.Add("francais_texte_invalide", "Texte invalide")
        tb_texte.Add("anglais_texte_invalide", "Invalid Text")

        tb_texte.Add("francais_chargement_en_cours", "Chargement en cours. Veuillez patienter")
        tb_texte.Add("francais_liste_recherche", "Liste_recherche")
        tb_texte.Add("francais_criteres_de_recherche", "Critères de recherche")
        tb_texte.Add("francais_glissez_pour_grouper", "Glissez une colonne ici pour grouper par cette colonne")
        tb_texte.Add("francais_chargement", "Chargement")
        tb_texte.Add("francais_imprimer", "Imprimer le résultat")
        tb_texte.Add("francais_accepter", "Accepter")
        tb_texte.Add("francais_annuler", "Annuler")
        tb_texte.Add("francais_recherche", "Recherche")
        tb_texte.Add("francais_developper", "Développer")
        tb_texte.Add("francais_reduire", "Réduire")
        tb_texte.Add("francais_arborescence", "Arborescence")
        tb_texte.Add("francais_code", "Code")
        tb_texte.Add("francais_description", "Description")
        tb_texte.Add("francais_erreur_worksheet_vba", "Vous devez spécifier la feuille de travail avec ""set_worksheet_me me"" en vba!")
        tb_texte.Add("francais_erreur_cellule_bloquer", "La cellule est bloque en édition . ")

        tb_texte.Add("francais_choisir_colonnes_a_afficher", "Choisir les colonnes à afficher...")
        tb_texte.Add("francais_choisir_colonnes_a_afficher_titre", "Choix des colonnes")

        tb_texte.Add("anglais_chargement_en_cours", "Loading.  Please wait.")
        tb_texte.Add("anglais_liste_recherche", "Search_list")
        tb_texte.Add("anglais_criteres_de_recherche", "Search")
        tb_texte.Add("anglais_glissez_pour_grouper", "Drop a column header here to group by this column")
        tb_texte.Add("anglais_chargement", "Loading")
        tb_texte.Add("anglais_imprimer", "Print result")
        tb_texte.Add("anglais_accepter", "Accept")
        tb_texte.Add("anglais_annuler", "Cancel")
        tb_texte.Add("anglais_recherche", "Search")
        tb_texte.Add("anglais_developper", "Expand")
        tb_texte.Add("anglais_reduire", "Collapse")
        tb_texte.Add("anglais_arborescence", "Arborescence")
        tb_texte.Add("anglais_code", "Code")
        tb_texte.Add("anglais_description", "Description")
        tb_texte.Add("anglais_erreur_worksheet_vba", "You must set worksheet with function ""set_worksheet_me me"" in vba!")
        tb_texte.Add("anglais_erreur_cellule_bloquer", "Cell is locked . ")

        tb_texte.Add("anglais_choisir_colonnes_a_afficher", "Choose visible columns...")
        tb_texte.Add("anglais_choisir_colonnes_a_afficher_titre", "Choose visible columns")

    End Sub

    Public Function get_texte(ByVal langue As type_langue, ByVal cle As String) As Object

        If tb_texte.ContainsKey(langue.ToString & "_" & cle) Then

            Return tb_texte(langue.ToString & "_" & cle)

        Else

            Return tb_texte(langue.ToString & "_texte_invalide")

        End If

    End Function

End Class
