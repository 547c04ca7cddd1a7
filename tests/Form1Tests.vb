Imports Infragistics.Win.UltraWinGrid

Public Class Form1Tests

    ''' <summary>
    ''' Builds a Form1 on the "Liste" sheet of the test workbook, with columns A to D shown, column
    ''' B returned and an 800 by 500 size. initialiser is called only after every field is set. If a
    ''' form is passed in, it keeps the fields it already has, such as mode_cacher and the
    ''' worksheet. When valeurs is Nothing, valeur_contrainte_pourGroupe is left as it was.
    ''' </summary>
    Private Function ouvrir(Optional ByVal f As Form1 = Nothing, Optional ByVal groupe As String = "", Optional ByVal valeurs() As String = Nothing) As Form1
        If f Is Nothing Then f = New Form1
        f.chemin_fichier = Chemin("classeur.xlsx")
        f.feuille_a_charger = "Liste"
        f.colonne_visible = {"A", "B", "C", "D"}
        f.colonne_de_retour = "B"
        f.laSize = {"800", "500"}
        f.colonne_affichage_pourGroupe = groupe
        If valeurs IsNot Nothing Then f.valeur_contrainte_pourGroupe = valeurs
        f.initialiser()
        Return f
    End Function

    ''' <summary>
    ''' The grid is the form's private "Gi" member, read through reflection.
    ''' </summary>
    Private Function grille(ByVal f As Form1) As UltraGrid
        Return Prive(f, "Gi")
    End Function

    Private Function visibles(ByVal f As Form1) As String()
        ' Takes the "Code" cell of each row that is not hidden, in grid order, so the asserts also
        ' check row order.
        Return grille(f).Rows.Where(Function(r) Not r.Hidden).Select(Function(r) CStr(r.Cells("Code").Value)).ToArray()
    End Function

    ''' <summary>
    ''' Calls rechercher directly with True after setting the text, so the result does not depend on
    ''' waiting for the form's own reaction to typing.
    ''' </summary>
    Private Function chercher(ByVal f As Form1, ByVal texte As String) As String()
        Prive(f, "txt_recherche").Text = texte
        Appeler(f, "rechercher", True)
        Return visibles(f)
    End Function

    <Fact>
    Public Sub la_grille_montre_la_feuille_et_le_double_clic_rend_la_valeur()
        SurSTA(Sub()
                   Dim f As Form1 = ouvrir()
                   Dim g As UltraGrid = grille(f)
                   ' The four visible sheet columns A to D appear as these captions, in the same
                   ' order.
                   Assert.Equal({"Code", "Nom", "Groupe", "Note"}, g.DisplayLayout.Bands(0).Columns.Select(Function(c) c.Header.Caption))
                   Assert.Equal({"A1", "B2", "C3", "D4", "E5"}, visibles(f))
                   ' Rows(2) is the third row (C3). The double-click is expected to return that
                   ' row's column B value, "Poire".
                   Dim rangee As UltraGridRow = g.Rows(2)
                   g.ActiveRow = rangee
                   rangee.Selected = True
                   Appeler(f, "Gi_DoubleClickRow", g, New DoubleClickRowEventArgs(rangee))
                   Assert.Equal("Poire", f.valeurRetour)
               End Sub)
    End Sub

    <Fact>
    Public Sub en_mode_cache_le_double_clic_ecrit_dans_la_cellule_active()
        SurSTA(Sub()
                   Dim feuille As New Excel.Worksheet
                   ' C5 is the active cell and C6 is locked. This lets the test show both a write
                   ' and a refused write.
                   feuille.Range("C5").Activate()
                   feuille.Range("C6").Locked = True
                   Dim f As New Form1 With {.mode_cacher = True, ._excel_worksheet = feuille}
                   f = ouvrir(f)
                   Dim g As UltraGrid = grille(f)
                   ' The first double-click (E5) writes "Banane" into C5 and moves the active cell
                   ' down to C6. The second (A1) targets the locked C6, so Valeurs still holds
                   ' only C5.
                   For Each rangee As UltraGridRow In {g.Rows(4), g.Rows(0)}
                       rangee.Selected = True
                       Appeler(f, "Gi_DoubleClickRow", g, New DoubleClickRowEventArgs(rangee))
                   Next
                   Assert.Equal({"C5"}, feuille.Valeurs.Keys)
                   Assert.Equal("Banane", feuille.Range("C5").Value)
                   Assert.Equal("C6", feuille.Application.ActiveCell.Name)
               End Sub)
    End Sub

    <Fact>
    Public Sub la_recherche_cache_les_lignes_sans_tous_les_mots()
        SurSTA(Sub()
                   Dim f As Form1 = ouvrir()
                   Prive(f, "txt_recherche").Text = "rouge"
                   ' Messages are pumped for 700 ms, so setting the text alone, without calling
                   ' rechercher, is given time to filter the grid.
                   Dim fin As Date = Now.AddMilliseconds(700)
                   While Now < fin
                       Application.DoEvents()
                   End While
                   Assert.Equal({"A1", "D4"}, visibles(f))
                   ' Every word must be found, and case is ignored: "pomme ROUGE" keeps only A1 of
                   ' the two rows that match "rouge".
                   Assert.Equal({"A1"}, chercher(f, "pomme ROUGE"))
                   ' A null cell does not end the search of the row's other columns.
                   Prive(f, "ds").Tables(0).Rows(0)("Nom") = DBNull.Value
                   Assert.Equal({"A1", "C3"}, chercher(f, "fruits"))
                   ' Choosing "Nom" limits the search to that column, so "fruits", which matched
                   ' through another column, now finds nothing.
                   Prive(f, "cmb_colonneRecherche").Value = "Nom"
                   Assert.Empty(chercher(f, "fruits"))
                   Assert.Equal({"C3"}, chercher(f, "poire"))
                   Prive(f, "cmb_colonneRecherche").Value = "*"
                   ' With "*" every column is searched again, and a text of a single space hides
                   ' no row.
                   Assert.Equal({"A1", "B2", "C3", "D4", "E5"}, chercher(f, " "))
               End Sub)
    End Sub

    <Fact>
    Public Sub le_filtre_de_groupe_garde_les_valeurs_choisies()
        SurSTA(Sub()
                   ' Column C is the group column, limited to Fruits and Legumes. Row E5 has
                   ' another group, so it is hidden from the start.
                   Dim f As Form1 = ouvrir(, "C", {"Fruits", "Legumes"})
                   Assert.Equal({"A1", "B2", "C3", "D4"}, visibles(f))
                   Dim combo As ComboBox = Prive(f, "UltraComboEditor2")
                   ' The group combo lists "*" first, then the allowed values in the order given.
                   Assert.Equal({"*", "Fruits", "Legumes"}, combo.Items.Cast(Of Object).Select(Function(i) i.ToString()))
                   Prive(f, "UltraComboEditor2").Value = "Legumes"
                   Assert.Equal({"B2", "D4"}, visibles(f))
                   Prive(f, "UltraComboEditor2").Value = "*"
                   ' "*" brings back every allowed group, while E5 stays hidden by the constraint.
                   Assert.Equal({"A1", "B2", "C3", "D4"}, visibles(f))
               End Sub)
    End Sub

    <Fact>
    Public Sub le_choix_des_colonnes_survit_a_la_fermeture()
        ' The saved grid layout lives under the user's application data. It is deleted before and
        ' after the test, so no earlier layout affects it and none is left behind.
        Dim fichier As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\excelEngine Cytevik\layoutGrille.xml"
        IO.File.Delete(fichier)
        Try
            SurSTA(Sub()
                       Dim f As Form1 = ouvrir()
                       f.Show()
                       Appeler(f, "menu_choix_colonnes_click", Nothing, EventArgs.Empty)
                       ' The column chooser is found by its title among the open forms, and its
                       ' first control is the check list.
                       Dim choix As Form = Application.OpenForms.Cast(Of Form).Single(Function(o) o.Text = "Choix des colonnes")
                       Dim cases As CheckedListBox = choix.Controls(0)
                       Assert.Equal({"Code", "Nom", "Groupe", "Note"}, cases.Items.Cast(Of String))
                       ' Unchecking index 1 ("Nom") hides the column at once, before the chooser
                       ' is closed.
                       cases.SetItemChecked(1, False)
                       Assert.True(grille(f).DisplayLayout.Bands(0).Columns("Nom").Hidden)
                       choix.Close()
                       f.Close()

                       Dim f2 As Form1 = ouvrir()
                       ' After initialiser the column is visible again. Only after Show is it
                       ' hidden, so the saved layout is applied when the form is displayed.
                       Assert.False(grille(f2).DisplayLayout.Bands(0).Columns("Nom").Hidden)
                       f2.Show()
                       Assert.True(grille(f2).DisplayLayout.Bands(0).Columns("Nom").Hidden)
                       f2.Close()
                   End Sub)
        Finally
            IO.File.Delete(fichier)
        End Try
    End Sub

End Class
