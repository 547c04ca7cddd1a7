Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Drives the cytevik_treeview form over classeur.xlsx and checks its grid, its search box and the
''' code it returns.
''' </summary>
Public Class ArbreTests

    ''' <summary>
    ''' The sheet Entetes ends with a row that holds only a note, outside the header columns.
    ''' </summary>
    Private Function arbre(ByVal composantes As String) As cytevik_treeview
        ' composantes names the components sheet, so a test can pass a sheet that does not exist,
        ' as the last test does with "Absente".
        Dim t As New cytevik_treeview With {.path_excel = Chemin("classeur.xlsx"), .nom_feuille_entete_recette = "Entetes",
                                            .nom_feuille_details_recette = "Details", .nom_feuille_composantes = composantes,
                                            .size_fenetre_largeur = 640, .size_fenetre_hauteur = 420}
        ' The levels become the grid's top rows in the order added, which codes(g.Rows, "type")
        ' checks as Produits finis, then Semi-finis.
        t.ajouter_Niveau_arborescence(1, "Produits finis")
        t.ajouter_Niveau_arborescence(2, "Semi-finis")
        Return t
    End Function

    ''' <summary>
    ''' Shows the tree and runs agir once on the open form with its grid.
    ''' </summary>
    Private Function afficher(ByVal agir As Action(Of Form, UltraGrid), Optional ByRef valeur As String = Nothing, Optional ByVal composantes As String = "Composantes") As List(Of String)
        ' fait lets agir run a single time even if the form callback is called again.
        Dim fait As Boolean = False
        Dim resultat As String = Nothing
        Dim messages As List(Of String) = SurSTA(
                      Sub()
                          Dim t As cytevik_treeview = arbre(composantes)
                          t.afficher_Interface()
                          ' valeur_retour is read once afficher_Interface has returned, so it
                          ' holds whatever the run through agir chose.
                          resultat = t.valeur_retour
                      End Sub,
                      Sub(f)
                          If fait Then Return
                          fait = True
                          agir(f, Prive(f, "UltraGrid1"))
                          ' agir may already have closed the form; Close is called only when it is
                          ' still visible.
                          If f.Visible Then f.Close()
                      End Sub)
        valeur = resultat
        Return messages
    End Function

    ''' <summary>
    ''' Hidden rows are skipped, so after a search the array holds only the rows the filter kept; by
    ''' default it reads valeur_retour, the column whose code the form returns.
    ''' </summary>
    Private Function codes(ByVal rangees As RowsCollection, Optional ByVal cle As String = "valeur_retour") As String()
        Return rangees.Where(Function(r) Not r.Hidden).Select(Function(r) CStr(r.Cells(cle).Value)).ToArray()
    End Function

    Private Sub doubleClic(ByVal f As Form, ByVal g As UltraGrid, ByVal rangee As UltraGridRow)
        ' ActiveRow is set before the private handler is invoked with the same row, as a real
        ' double click would leave the grid.
        g.ActiveRow = rangee
        Appeler(f, "UltraGrid1_DoubleClickRow", g, New DoubleClickRowEventArgs(rangee))
    End Sub

    <Fact>
    Public Sub l_arbre_range_les_recettes_par_niveau_et_la_recherche_filtre()
        Dim messages As List(Of String) = afficher(
            Sub(f, g)
                Assert.Equal("Accepter", Prive(f, "lbl_accepter").Text)
                Assert.Equal({"Annuler", "Recherche", "Développer", "Réduire"}, {"Label1", "Label2", "Label3", "Label4"}.Select(Function(n) CStr(Prive(f, n).Text)))
                Assert.Equal({"Produits finis", "Semi-finis"}, codes(g.Rows, "type"))
                Dim finis As RowsCollection = g.Rows(0).ChildBands(0).Rows
                Assert.Equal({"REC-PAIN", "REC-TARTE"}, codes(finis))
                Assert.Equal({"EAU", "FARINE"}, codes(finis(0).ChildBands(0).Rows))
                Dim tarte As RowsCollection = finis(1).ChildBands(0).Rows
                Assert.Equal({"POMME", "REC-PATE"}, codes(tarte))
                ' POMME is a plain component, so "oui"; REC-PATE is a recipe itself (it also heads
                ' the Semi-finis level), so "non".
                Assert.Equal({"oui", "non"}, codes(tarte, "est_composante"))
                Assert.Equal({"Pomme", "Pate brisee"}, codes(tarte, "descr_composante"))
                Assert.Equal({"BEURRE", "FARINE"}, codes(g.Rows(1).ChildBands(0).Rows(0).ChildBands(0).Rows))

                Dim recherche As TextBox = Prive(f, "TextBox1")
                ' Filtering on "tarte" hides REC-PAIN, and every component row under the tarte
                ' disappears too.
                recherche.Text = "tarte"
                Assert.Equal({"REC-TARTE"}, codes(finis))
                Assert.Empty(codes(tarte))
                ' "maison" is in neither code, so the filter also matches other text of a recipe,
                ' here something belonging to REC-PAIN.
                recherche.Text = "maison"
                Assert.Equal({"REC-PAIN"}, codes(finis))
                ' Lower-case "rec-pa" still finds REC-PAIN, so the match ignores case.
                recherche.Text = "rec-pa"
                Assert.Equal({"REC-PAIN"}, codes(finis))
                recherche.Text = "pate"
                Assert.Equal({"REC-PATE"}, codes(tarte))
                ' "pate" keeps REC-PATE both as a component of the tarte and as a recipe of the
                ' second level.
                Assert.Equal({"REC-PATE"}, codes(g.Rows(1).ChildBands(0).Rows))
                ' Clearing the box shows every row again at both depths.
                recherche.Text = ""
                Assert.Equal({"REC-PAIN", "REC-TARTE"}, codes(finis))
                Assert.Equal({"POMME", "REC-PATE"}, codes(tarte))
            End Sub)
        Assert.Empty(messages)
    End Sub

    <Fact>
    Public Sub le_double_clic_et_accepter_rendent_un_code_de_recette()
        Dim valeur As String = Nothing
        afficher(Sub(f, g)
                        Dim tarte As UltraGridRow = g.Rows(0).ChildBands(0).Rows(1)
                        ' A double click on a plain component (POMME) and then on a level row
                        ' returns nothing: the form stays open.
                        doubleClic(f, g, tarte.ChildBands(0).Rows(0))
                        doubleClic(f, g, g.Rows(0))
                        Assert.True(f.Visible)
                        ' Accepter takes the active row's code, so a component that is itself a
                        ' recipe can be chosen.
                        g.ActiveRow = tarte.ChildBands(0).Rows(1)
                        Appeler(Prive(f, "btn_accepter"), "OnClick", EventArgs.Empty)
                    End Sub, valeur)
        Assert.Equal("REC-PATE", valeur)

        afficher(Sub(f, g)
                        ' With no active row, Accepter leaves the form open, and the double click
                        ' on REC-TARTE that follows returns its code.
                        Appeler(Prive(f, "btn_accepter"), "OnClick", EventArgs.Empty)
                        Assert.True(f.Visible)
                        doubleClic(f, g, g.Rows(0).ChildBands(0).Rows(1))
                    End Sub, valeur)
        Assert.Equal("REC-TARTE", valeur)
    End Sub

    <Fact>
    Public Sub sans_feuille_de_composantes_l_arbre_se_construit_quand_meme()
        Dim messages As List(Of String) = afficher(
            Sub(f, g)
                ' Without a components sheet, column "0" of the third band is hidden.
                Assert.True(g.DisplayLayout.Bands(2).Columns("0").Hidden)
                Dim pain As UltraGridRow = g.Rows(0).ChildBands(0).Rows(0)
                Assert.Equal({"EAU", "FARINE"}, codes(pain.ChildBands(0).Rows))
                ' Even without the sheet, a double click on a component keeps the form open.
                doubleClic(f, g, pain.ChildBands(0).Rows(0))
                Assert.True(f.Visible)
            End Sub, , "Absente")
        ' A missing components sheet shows two messages, yet the tree is still built.
        Assert.Equal(2, messages.Count)
    End Sub

End Class
