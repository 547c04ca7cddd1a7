''' <summary>
''' Shows a three-level grid of recipe data read from an Excel workbook and lets the user pick one
''' code, which is left in _valeur_retour when the form closes. The caller sets _langue, the
''' workbook path, the three sheet names and _collection_Arborescence, then calls construire_arbre.
''' construire_arbre loads each sheet into ds_Arborescence through one shared Excel reader, links
''' the tables with relations and binds the grid. Typing in TextBox1 hides grid rows that lack the
''' text, and PictureBox3 and PictureBox2 expand and collapse the grid. PictureBox1 closes the form,
''' while a double-click or Accept copies the active row's code and then closes it. The UltraTree
''' helpers build, search and show nodes of a tree drawn from the same dataset.
''' </summary>
Friend Class TreeView
    Inherits System.Windows.Forms.Form
#Region "code de juste pour la traduction"
    ''' <summary>
    ''' Language for every caption and translated column name. TreeView_Load and
    ''' get_data_composantes read it, so set it through _langue before the form loads and before
    ''' construire_arbre.
    ''' </summary>
    Private langue As texte.type_langue
    Private texte As New ExcelEngine.texte
    Public Property _langue() As texte.type_langue
        Get
            Return langue
        End Get
        Set(ByVal value As texte.type_langue)
            langue = value
        End Set
    End Property
    ''' <summary>
    ''' Captions are fetched once here, so changing _langue afterwards does not relabel the form.
    ''' </summary>
    Private Sub TreeView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Me.texte.get_texte(Me.langue, "arborescence")
        Me.lbl_accepter.Text = Me.texte.get_texte(Me.langue, "accepter")
        Me.Label1.Text = Me.texte.get_texte(Me.langue, "annuler")
        Me.Label2.Text = Me.texte.get_texte(Me.langue, "recherche")
        Me.Label3.Text = Me.texte.get_texte(Me.langue, "developper")
        Me.Label4.Text = Me.texte.get_texte(Me.langue, "reduire")
    End Sub
#End Region

#Region "code orignial"
    ''' <summary>
    ''' Read only by get_data_entete_recette when it creates the shared reader.
    ''' </summary>
    Friend _path_fichier_excel As String

    Friend _nom_feuille_entete_recette As String
    Friend _nom_feuille_details_recette As String
    Friend _nom_feuille_composantes As String
    ''' <summary>
    ''' Each key becomes a band-0 row, shown in the column renamed "type". Its value becomes
    ''' "niveau", the parent key that column 3 of the header sheet must match. Niveau values must be
    ''' distinct, because the relation built on them needs a unique parent column.
    ''' </summary>
    Friend _collection_Arborescence As New Collections.Hashtable

    ''' <summary>
    ''' Key given to each node that trouver_enfant adds. It goes up by one after each node so the
    ''' keys stay distinct within this form.
    ''' </summary>
    Private _no_unique As Integer
    ''' <summary>
    ''' Set by the double-click handler just before Close. If the form is closed any other way, it
    ''' keeps whatever it held before.
    ''' </summary>
    Friend _valeur_retour As String
    Friend _axe_x As Integer
    Friend _axe_Y As Integer

    ''' <summary>
    ''' Created by get_data_entete_recette and reused by the details and components loaders, so
    ''' those two must run after it.
    ''' </summary>
    Private k_exc As ExcelEngine.excel_cytevik
    Private ds_temp As System.Data.DataSet
    ''' <summary>
    ''' Tables are added in a fixed order: 0 the collection, 1 the header sheet, 2 the detail sheet,
    ''' 3 the components. Every table index used in this class depends on that order.
    ''' </summary>
    Private ds_Arborescence As New System.Data.DataSet
    ''' <summary>
    ''' Placed between the padded code and its description in node text built by trouver_enfant.
    ''' </summary>
    Private separateur_code As String = " [] "

    ''' <summary>
    ''' Returns True only when every step completes. An exception outside the components load goes
    ''' to the outer Catch, is logged, and leaves the default False. The loaders run in this order
    ''' because each fills the next table index and the first one creates k_exc.
    ''' </summary>
    Friend Function construire_arbre() As Boolean
        Try

            Dim table As System.Data.DataTable
            Dim cle As String
            Dim row As System.Data.DataRow

            'construction du dataset 
            '-----------------------
            table = New System.Data.DataTable()

            table.Columns.Add("niveau", GetType(String))
            table.Columns.Add("nom", GetType(String))
            ds_Arborescence.Tables.Add(table)

            ' Example: key "Sauces" with value "3" gives a row with niveau "3" and nom "Sauces".
            For Each cle In _collection_Arborescence.Keys
                row = ds_Arborescence.Tables(0).NewRow
                row("niveau") = _collection_Arborescence.Item(cle)
                row("nom") = cle
                table.Rows.Add(row)
            Next

            get_data_entete_recette()

            get_data_details_recette()

            ' A failure while loading components is logged and the build continues without the two
            ' added columns. That is why the grey-row loop and the double-click handler test
            ' Columns.Contains("est_composante") first.
            Try
                get_data_composantes()
            Catch ex As Exception
                cytevik_web.erreurlog("treeView", "construire_arbre", ex.ToString,)
            End Try


            ' Adding a relation by columns also adds constraints. Table 0 niveau values must be
            ' unique, and each header's column 3 must appear among them. Header column 0 must be
            ' unique, and each detail's column 0 must name a header. A violation throws into the
            ' outer Catch. These relations give the grid its bands: headers under a level, details
            ' under a header.
            Me.ds_Arborescence.Relations.Add(Me.ds_Arborescence.Tables(0).Columns(0), Me.ds_Arborescence.Tables(1).Columns(3))
            Me.ds_Arborescence.Relations.Add(Me.ds_Arborescence.Tables(1).Columns(0), Me.ds_Arborescence.Tables(2).Columns(0))

            ' This sort is what lets rechercher_description call DefaultView.FindRows on table 0,
            ' matching codes against niveau.
            Me.ds_Arborescence.Tables(0).DefaultView.Sort = "niveau"

            ' Renaming after the relations is harmless because they hold the column objects. The
            ' new names are the keys looked up by cacherColonnesInutiles2, the search box and the
            ' double-click handler.
            Me.ds_Arborescence.Tables(0).Columns(1).ColumnName = "type"
            Me.ds_Arborescence.Tables(1).Columns(1).ColumnName = "valeur_retour"
            Me.ds_Arborescence.Tables(1).Columns(2).ColumnName = "description"
            Me.ds_Arborescence.Tables(2).Columns(3).ColumnName = "valeur_retour"

            Me.UltraGrid1.DataSource = Me.ds_Arborescence.Tables(0)

            ' Sorts ascending (first False) with no group-by (second False): band 1 by code then
            ' description, band 2 by code.
            Me.UltraGrid1.DisplayLayout.Bands(1).SortedColumns.Add(Me.UltraGrid1.DisplayLayout.Bands(1).Columns("valeur_retour"), False, False)

            Me.UltraGrid1.DisplayLayout.Bands(1).SortedColumns.Add(Me.UltraGrid1.DisplayLayout.Bands(1).Columns("description"), False, False)

            Me.UltraGrid1.DisplayLayout.Bands(2).SortedColumns.Add(Me.UltraGrid1.DisplayLayout.Bands(2).Columns("valeur_retour"), False, False)

            Me.UltraGrid1.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
            Me.UltraGrid1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
            Me.UltraGrid1.DisplayLayout.Override.ExpansionIndicator = Infragistics.Win.UltraWinGrid.ShowExpansionIndicator.CheckOnExpand

            Dim row1 As Infragistics.Win.UltraWinGrid.UltraGridRow
            Dim row2 As Infragistics.Win.UltraWinGrid.UltraGridRow
            Dim row3 As Infragistics.Win.UltraWinGrid.UltraGridRow

            ' Walks every detail row under every header under every level. Details whose code was
            ' found in the components sheet are greyed.
            For Each row1 In UltraGrid1.Rows
                For Each row2 In row1.ChildBands(0).Rows
                    For Each row3 In row2.ChildBands(0).Rows
                        If Me.ds_Arborescence.Tables(2).Columns.Contains("est_composante") AndAlso row3.Cells.Item("est_composante").Value & "" = "oui" Then
                            row3.Appearance.BackColor = Color.LightGray
                        End If
                    Next
                Next
            Next

            For Each band As Infragistics.Win.UltraWinGrid.UltraGridBand In UltraGrid1.DisplayLayout.Bands
                cacherColonnesInutiles2(band)
            Next
            construire_arbre = True

        Catch ex As Exception
            cytevik_web.erreurlog("TreeView", "construire_arbre", ex.ToString,)
        End Try
    End Function

    ''' <summary>
    ''' Hides every column except the four display keys, compared in lower case, and turns off
    ''' column headers. Band 0 therefore shows type, band 1 shows code and description, and band 2
    ''' shows code and descr_composante.
    ''' </summary>
    Private Sub cacherColonnesInutiles2(ByVal band As Infragistics.Win.UltraWinGrid.UltraGridBand)
        For Each column As Infragistics.Win.UltraWinGrid.UltraGridColumn In band.Columns

            ' Make the column invisible if it has a certain key
            Select Case column.Key.ToLower
                Case "type"
                Case "valeur_retour"
                Case "description"
                Case "descr_composante"
                Case Else
                    column.Hidden = True
            End Select
        Next
        band.ColHeadersVisible = False
    End Sub

    ''' <summary>
    ''' Recurses into child nodes first. Then, for each cell of this node, it autoresizes the column
    ''' if its key is type, valeur_retour, description, relation1 or relation2, and hides any other
    ''' column.
    ''' </summary>
    Private Sub cacherColonnesInutiles(ByVal noeud_courant As Infragistics.Win.UltraWinTree.UltraTreeNode)
        ' parcourir les noeuds enfant
        If noeud_courant.Nodes.Count > 0 Then
            For Each noeud_enfant As Infragistics.Win.UltraWinTree.UltraTreeNode In noeud_courant.Nodes
                cacherColonnesInutiles(noeud_enfant)
            Next
        End If

        ' manger les cellules inutiles

        ' parcourir colonnes de la row
        For i As Integer = 0 To noeud_courant.Cells.Count - 1
            Select Case noeud_courant.Cells.Item(i).Column.Key.ToLower
                Case "type", "valeur_retour", "description", "relation1", "relation2"
                    noeud_courant.Cells.Item(i).Column.PerformAutoResize()
                Case Else
                    noeud_courant.Cells.Item(i).Column.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Loads the header sheet into table 1. It creates the reader that the other two loaders reuse.
    ''' </summary>
    Private Sub get_data_entete_recette()
        Dim no_feuille As Integer = 1
        Dim i, j, k As Integer

        'on changer de feuille
        k_exc = New excel_cytevik(_path_fichier_excel)
        k_exc.vider_feuille()
        k_exc.set_feuille(Me._nom_feuille_entete_recette)

        ds_temp = k_exc.get_dataset_original

        Me.ds_Arborescence.Tables.Add(Me.ds_temp.Tables(0).Copy)

        With Me.ds_Arborescence.Tables(no_feuille)

            'supprimer les colonne ont le numéro ne correspond pas à  1245
            For i = .Columns.Count - 1 To 0 Step -1

                ' The second row decides which columns stay: a column blank there is dropped, and
                ' a filled one survives only at original index 1, 2, 4 or 5. The loop runs from
                ' the last index down so RemoveAt never shifts a column not yet visited. Example:
                ' seven filled columns lose 6, 3 and 0, and 1, 2, 4, 5 become "0" to "3".
                If Not IsDBNull(.Rows(1)(i)) Then
                    If Not i = 1 And Not i = 2 And Not i = 4 And Not i = 5 Then
                        .Columns.RemoveAt(i)
                    End If
                Else
                    .Columns.RemoveAt(i)
                End If

            Next

            'changer le nom de colonne pour un entier
            For j = 0 To .Columns.Count - 1
                ' The integer j becomes the text name "0", "1" and so on, and later code refers to
                ' these positions.
                .Columns(j).ColumnName = j
            Next

            'supprimer la premiere ligne
            .Rows(0).Delete()

            'supprimer les lignes vides
            'selon la première colonne
            For k = .Rows.Count - 1 To 0 Step -1
                'si la première colonne de la ligne est vide
                If IsDBNull(.Rows(k)(0)) OrElse .Rows(k)(0) = "" Then
                    ' Only trailing empty rows go. The walk from the end stops at the first row
                    ' with a value in column 0, so blank rows between filled ones stay.
                    .Rows(k).Delete()
                Else
                    Exit For
                End If
            Next

            ' Removes every row marked deleted, including the original first row.
            .AcceptChanges()
        End With
        ds_temp = Nothing

        
    End Sub

    ''' <summary>
    ''' Loads the detail sheet into table 2 using the reader opened by get_data_entete_recette.
    ''' Column 0 ends up as the parent header code, column 3 as the line's own code, and column 2 as
    ''' the value the existing check splits on "-".
    ''' </summary>
    Private Sub get_data_details_recette()
        Dim no_feuille As Integer = 2
        Dim i, j, k As Integer

        'ouvrir un nouveau dataset
        k_exc.vider_feuille()
        k_exc.set_feuille(Me._nom_feuille_details_recette)

        ds_temp = k_exc.get_dataset_original

        Me.ds_Arborescence.Tables.Add(Me.ds_temp.Tables(0).Copy)

        With Me.ds_Arborescence.Tables(no_feuille)

            'supprimer les colonne ont le numéro de ne correspond pas à  1234
            For i = .Columns.Count - 1 To 0 Step -1

                ' Unlike the header sheet, the first row decides here, and columns kept at
                ' original index 1 to 4 become "0" to "3".
                If Not IsDBNull(.Rows(0)(i)) Then
                    If Not i = 1 And Not i = 2 And Not i = 3 And Not i = 4 Then
                        .Columns.RemoveAt(i)
                    End If
                Else
                    .Columns.RemoveAt(i)
                End If

            Next

            'changer le nom de colonne pour un entier
            For j = 0 To .Columns.Count - 1
                .Columns(j).ColumnName = j
            Next

            'supprimer la premiere ligne
            .Rows(0).Delete()

            'supprimer les lignes vides
            'les lignes qui n'on pas le deuxieme element 'pas vide'
            'sont des lignes de commentaire

            For k = .Rows.Count - 1 To 1 Step -1
                'si la quatrième colonne de la ligne est vide
                If Not IsDBNull(.Rows(k).Item(3)) Then
                    ' Column 2 is split only on rows with a code in column 3. It must hold a "-"
                    ' followed by a number: "AB-25" gives 25 and the row is removed, while "AB-07"
                    ' gives 7 and the row stays. A value without "-", or a null, throws and stops
                    ' the whole build.
                    If .Rows(k).Item(3) = "" _
                    OrElse CInt(Split(CStr(.Rows(k).Item(2)), "-")(1)) > 20 Then

                        .Rows(k).Delete()
                    End If
                Else
                    ' Rows without a code in column 3 are treated as comment lines and removed.
                    ' The loop stops at index 1 because row 0 is already marked deleted.
                    .Rows(k).Delete()
                End If
            Next

            ' Commits the deletions so table 2 holds only the kept detail rows.
            .AcceptChanges()
        End With

        ds_temp = Nothing
    End Sub

    ''' <summary>
    ''' Loads the components sheet into table 3, then adds descr_composante and est_composante to
    ''' the detail rows by looking up each code.
    ''' </summary>
    Private Sub get_data_composantes()
        Dim no_feuille As Integer = 3

        'ouvrir un nouveau dataset
        k_exc.vider_feuille()
        k_exc.set_feuille(Me._nom_feuille_composantes)

        ds_temp = k_exc.get_dataset_original

        Me.ds_Arborescence.Tables.Add(Me.ds_temp.Tables(0).Copy)

        With Me.ds_Arborescence.Tables(no_feuille)

            'supprimer la 2ieme colonne qui ets vide
            'si on modifie ds_desc, la feuille se vide donc ds_composantes

            .Columns.RemoveAt(1)

            'changer le nom des colonnes
            .Columns(0).ColumnName = Me.texte.get_texte(Me.langue, "code")
            ' These translated names depend on langue; the lookups below reach the columns by
            ' index, not by name.
            .Columns(1).ColumnName = Me.texte.get_texte(Me.langue, "description")

            'retirer les lignes ou la premiere colonne de ce dataset est vide

            Dim _row As System.Data.DataRow

            ' Drops rows with no code, including null codes, before the first row is also removed.
            For Each _row In .Rows
                If IsDBNull(_row(0)) OrElse _row(0) = "" Then
                    _row.Delete()
                End If
            Next

            'supprimer la premiere ligne
            .Rows(0).Delete()

            'valider les changements
            .AcceptChanges()
        End With

        'ajouter 2 colonnes pour recuperer la descr dans ds_desc ou dans ds_crit
        'deux colonne pour indiquer que 'code clé du dataset de retour n'appartient pas au dataset de composante
        Me.ds_Arborescence.Tables(no_feuille - 1).Columns.Add("descr_composante")
        ' Both columns start empty and are filled by the loop below.
        Me.ds_Arborescence.Tables(no_feuille - 1).Columns.Add("est_composante")

        'definir une clé primaire pour chercher plus facilement 
        'le parent d'une composante dans ds_desc
        Dim pk(0) As DataColumn
        ' Primary keys let Rows.Find work. Components are found by their code column, and headers
        ' by column 1, which is later renamed valeur_retour.
        pk(0) = Me.ds_Arborescence.Tables(no_feuille).Columns(0)
        Me.ds_Arborescence.Tables(no_feuille).PrimaryKey = pk
        pk(0) = Me.ds_Arborescence.Tables(no_feuille - 2).Columns(1)
        Me.ds_Arborescence.Tables(no_feuille - 2).PrimaryKey = pk

        'description de chaque code, cherchée dans les composantes
        'sinon dans les entetes de recette
        Dim row As System.Data.DataRow        
        Dim row2 As System.Data.DataRow
        Dim row3 As System.Data.DataRow

        With Me.ds_Arborescence.Tables(no_feuille - 1)
            For Each row In .Rows()                

                ' Example: detail code "X" that exists in the components gets that component's
                ' description and "oui". Otherwise it gets "non" and takes column 2 of the header
                ' whose column 1 is "X". If neither table has the code, descr_composante stays
                ' null.
                row2 = Me.ds_Arborescence.Tables(no_feuille).Rows.Find(row(3))
                If Not row2 Is Nothing Then
                    row("descr_composante") = row2(1)
                    row("est_composante") = "oui"
                Else
                    row("est_composante") = "non"

                    row3 = Me.ds_Arborescence.Tables(no_feuille - 2).Rows.Find(row(3))
                    If Not row3 Is Nothing Then
                        row("descr_composante") = row3(2)
                    End If
                End If

            Next
        End With

        ds_temp = Nothing


    End Sub


    Private Sub creation_noeud()
    End Sub

    ''' <summary>
    ''' Adds a child node under noeud_courant for each table 1 row found under the given code, then
    ''' recurses on the child's code. A first pass finds the longest trimmed code among rows that
    ''' have a description. A second pass pads each code to that length so the separators line up.
    ''' </summary>
    Public Function trouver_enfant(ByVal code As String, ByVal noeud_courant As Infragistics.Win.UltraWinTree.UltraTreeNode)
        'trouve tous les elements qui ont l'element code dans la colonne parent

        Dim len_max_code As Integer = 0

        Dim rows As System.Data.DataRowView()
        rows = Me.ds_Arborescence.Tables(1).DefaultView.FindRows(code)

        For i As Integer = 0 To rows.Length - 1
            Dim desc As String = Me.rechercher_description(rows(i)(3).ToString)
            If Not desc = "0" Then
                If rows(i)(3).ToString.Trim.Length > len_max_code Then
                    len_max_code = rows(i)(3).ToString.Trim.Length
                End If
            End If
        Next

        For i As Integer = 0 To rows.Length - 1
            Dim desc As String = Me.rechercher_description(rows(i)(3).ToString)

            If Not desc = "0" Then
                ' construction de "nomEnfant"
                Dim espace As String
                ' Example: codes "A1" and "B123" give a maximum of 4, so "A1" gets two spaces and
                ' reads "A1   [] desc".
                If rows(i)(3).ToString.Trim.Length <= len_max_code Then
                    espace = ""
                    For k As Integer = rows(i)(3).ToString.Trim.Length To len_max_code - 1
                        espace &= " "
                    Next
                End If

                Dim nomEnfant As String = rows(i)(3).ToString.Trim & espace & Me.separateur_code & desc.Trim

                ' creation d'un noeud
                noeud_courant.Nodes.Add(Me._no_unique, nomEnfant)
                nomEnfant = ""
                Me._no_unique += 1
                ' recursivite sur les enfants
                Me.trouver_enfant(rows(i)(3).ToString, noeud_courant.Nodes(noeud_courant.Nodes.Count - 1))
            End If
        Next
    End Function

    ''' <summary>
    ''' Matches the code through table 0's view sorted on niveau, so construire_arbre must have set
    ''' that sort first. "0" means no match, and trouver_enfant uses it to skip the row.
    ''' </summary>
    Public Function rechercher_description(ByVal code As String) As String
        Dim rows As System.Data.DataRowView()
        rows = Me.ds_Arborescence.Tables(0).DefaultView.FindRows(code)
        If rows.Length > 0 Then
            Return rows(0)(2).ToString
        End If
        Return "0"
    End Function

    ''' <summary>
    ''' Filters a tree by search text, case-insensitively, in the valeur_retour and description
    ''' cells. A parent is shown when any child matches or, for a child that did not match, when its
    ''' own cells contain the text. Tag carries the parent's result between iterations.
    ''' </summary>
    Public Function trouver_donnees(ByVal recherche As String, ByVal noeud_courant As Infragistics.Win.UltraWinTree.UltraTreeNode) As Boolean
        Try
            If noeud_courant.Nodes.Count > 0 Then
                ' le noeud est initialement pas visible
                noeud_courant.Tag = False

                For i As Integer = 0 To noeud_courant.Nodes.Count - 1
                    If Me.trouver_donnees(recherche, noeud_courant.Nodes(i)) = True Then
                        ' si un enfant contient la donnee, rendre visible
                        noeud_courant.Tag = True
                    Else
                        For k As Integer = 0 To noeud_courant.Cells.Count - 1
                            If noeud_courant.Cells.Item(k).Column.Key.ToLower = "valeur_retour" _
                                OrElse noeud_courant.Cells.Item(k).Column.Key.ToLower = "description" Then
                                If InStr(noeud_courant.Cells.Item(k).Value, recherche, CompareMethod.Text) <> 0 Then
                                    noeud_courant.Tag = True
                                End If
                            End If
                        Next
                    End If
                Next

                If noeud_courant.Tag = True Then
                    noeud_courant.Visible = True
                Else
                    noeud_courant.Visible = False
                End If

                ' Tag holds a Boolean, returned through the function's Boolean type.
                Return noeud_courant.Tag
            Else
                ' par defaut : le noeud est pas visible
                For k As Integer = 0 To noeud_courant.Cells.Count - 1
                    If noeud_courant.Cells.Item(k).Column.Key.ToLower = "valeur_retour" _
                        OrElse noeud_courant.Cells.Item(k).Column.Key.ToLower = "description" Then
                        If InStr(noeud_courant.Cells.Item(k).Value, recherche, CompareMethod.Text) <> 0 Then
                            noeud_courant.Visible = True
                            Return True
                        End If
                    End If
                Next

                ' A non-matching leaf is hidden only while its parent is visible. The parent's
                ' Visible is still its value from before this pass, because the parent sets it
                ' only after its children loop.
                If noeud_courant.Parent IsNot Nothing Then
                    If noeud_courant.Parent.Visible = True Then
                        noeud_courant.Visible = False
                    End If
                End If

                Return False
            End If
        Catch ex As Exception
            cytevik_web.erreurlog("treeView", "trouver_donnees", ex.ToString,)
        End Try
    End Function

    ''' <summary>
    ''' Same filter as trouver_donnees, but it matches against each node's Text instead of its cells
    ''' and has no exception handling.
    ''' </summary>
    Public Function trouver_donnees2(ByVal recherche As String, ByVal noeud_courant As Infragistics.Win.UltraWinTree.UltraTreeNode) As Boolean
        If noeud_courant.Nodes.Count > 0 Then

            ' le noeud est initialement pas visible
            noeud_courant.Tag = False

            For i As Integer = 0 To noeud_courant.Nodes.Count - 1
                If Me.trouver_donnees2(recherche, noeud_courant.Nodes(i)) = True Then
                    ' si un enfant contient la donnee, rendre visible
                    noeud_courant.Tag = True
                Else
                    If InStr(noeud_courant.Text, recherche, CompareMethod.Text) <> 0 Then
                        ' le noeud devient visible car sa description contient la rechercher
                        noeud_courant.Tag = True
                    End If
                End If
            Next

            If noeud_courant.Tag = True Then
                noeud_courant.Visible = True
            Else
                noeud_courant.Visible = False
            End If

            Return noeud_courant.Tag
        Else
            ' par defaut : le noeud est visible
            If InStr(noeud_courant.Text, recherche, CompareMethod.Text) <> 0 Then
                noeud_courant.Visible = True
                Return True
            End If

            If noeud_courant.Parent IsNot Nothing Then
                If noeud_courant.Parent.Visible = True Then
                    noeud_courant.Visible = False
                End If
            End If

            Return False
        End If
    End Function

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Me.Close()
    End Sub

    Private Sub btn_accepter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_accepter.Click
        Me.valide_selection()
    End Sub

    ''' <summary>
    ''' Routes to valide_selection like the Accept button; no Handles clause ties it to an event.
    ''' </summary>
    Private Sub UltraTree1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.valide_selection()
    End Sub


    Private Sub valide_selection()
        ' The Accept picture does what a double-click on the active row does.
        If Not UltraGrid1.ActiveRow Is Nothing Then
            UltraGrid1_DoubleClickRow(UltraGrid1, New Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs(UltraGrid1.ActiveRow))
        End If
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        'derouler l'arbre
        Me.UltraGrid1.Rows.ExpandAll(True)
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        'fermer l'arbre
        Me.UltraGrid1.Rows.CollapseAll(True)
    End Sub

    ''' <summary>
    ''' Non-empty text filters all three grid levels, case-insensitively, and then expands
    ''' everything. Clearing the box shows every row again and collapses the grid.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If Not Me.TextBox1.Text = "" Then
            'rechercher dans toute la table
            Dim recherche As String = Me.TextBox1.Text
            Dim colonne As String
            For Each valeur_retour As Infragistics.Win.UltraWinGrid.UltraGridRow In Me.UltraGrid1.Rows
                For Each description As Infragistics.Win.UltraWinGrid.UltraGridRow In valeur_retour.ChildBands(0).Rows
                    For Each relation2 As Infragistics.Win.UltraWinGrid.UltraGridRow In description.ChildBands(0).Rows
                        ' Each valeur_retour or description cell overwrites Hidden, so when a row
                        ' has both columns, the last one in cell order decides. Detail rows have
                        ' only valeur_retour.
                        For i As Integer = 0 To relation2.Cells.Count - 1
                            colonne = relation2.Cells.Item(i).Column.Key.ToLower
                            If colonne = "valeur_retour" OrElse colonne = "description" Then
                                If InStr(relation2.Cells.Item(i).Text, recherche, CompareMethod.Text) <> 0 Then
                                    relation2.Hidden = False
                                Else
                                    relation2.Hidden = True
                                End If
                            End If
                        Next
                    Next

                    ' A header stays visible when its code or its description holds the text.
                    description.Hidden = True
                    For i As Integer = 0 To description.Cells.Count - 1
                        colonne = description.Cells.Item(i).Column.Key.ToLower
                        If colonne = "valeur_retour" OrElse colonne = "description" Then
                            If InStr(description.Cells.Item(i).Text, recherche, CompareMethod.Text) <> 0 Then
                                description.Hidden = False
                            End If
                        End If
                    Next
                Next

                ' Same last-column-wins rule for level rows. A row with neither column keeps its
                ' current Hidden state.
                For i As Integer = 0 To valeur_retour.Cells.Count - 1
                    colonne = valeur_retour.Cells.Item(i).Column.Key.ToLower
                    If colonne = "valeur_retour" OrElse colonne = "description" Then
                        If InStr(valeur_retour.Cells.Item(i).Text, recherche, CompareMethod.Text) <> 0 Then
                            valeur_retour.Hidden = False
                        Else
                            valeur_retour.Hidden = True
                        End If
                    End If
                Next

            Next
            'derouler l'arbre
            Me.UltraGrid1.Rows.ExpandAll(True)
        Else
            ' Unhides every row at all three levels so a new search starts from a full grid.
            For Each valeur_retour As Infragistics.Win.UltraWinGrid.UltraGridRow In Me.UltraGrid1.Rows
                For Each description As Infragistics.Win.UltraWinGrid.UltraGridRow In valeur_retour.ChildBands(0).Rows
                    For Each relation2 As Infragistics.Win.UltraWinGrid.UltraGridRow In description.ChildBands(0).Rows
                        relation2.Hidden = False
                    Next
                    description.Hidden = False
                Next
                valeur_retour.Hidden = False
            Next
            Me.UltraGrid1.Rows.CollapseAll(True)
        End If
    End Sub

    ''' <summary>
    ''' Recurses first. Only nodes that have children get Visible set, so leaves keep their current
    ''' state; the same holds in rendreToutInVisible.
    ''' </summary>
    Private Sub rendreToutVisible(ByVal noeud_courant As Infragistics.Win.UltraWinTree.UltraTreeNode)
        If noeud_courant.Nodes.Count > 0 Then
            For i As Integer = 0 To noeud_courant.Nodes.Count - 1
                rendreToutVisible(noeud_courant.Nodes(i))
            Next
            noeud_courant.Visible = True
        End If
    End Sub
    Private Sub rendreToutInVisible(ByVal noeud_courant As Infragistics.Win.UltraWinTree.UltraTreeNode)
        If noeud_courant.Nodes.Count > 0 Then
            For i As Integer = 0 To noeud_courant.Nodes.Count - 1
                rendreToutInVisible(noeud_courant.Nodes(i))
            Next
            noeud_courant.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Reads the grid's ActiveRow, not e.Row, so valide_selection works by passing the active row.
    ''' Level rows do nothing. Header rows always return their code. Detail rows return it only when
    ''' est_composante is "non", so none return if that column was never added. The &amp; "" turns
    ''' the cell value into a string before comparing.
    ''' </summary>
    Private Sub UltraGrid1_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles UltraGrid1.DoubleClickRow
        If UltraGrid1.ActiveRow.Band Is UltraGrid1.DisplayLayout.Bands(0) Then
            'il a cliqué sur une entete de recette"
            'ne rien faire
        Else
            If UltraGrid1.ActiveRow.Band Is UltraGrid1.DisplayLayout.Bands(1) _
            OrElse (UltraGrid1.ActiveRow.Band Is UltraGrid1.DisplayLayout.Bands(2) _
                    AndAlso Me.ds_Arborescence.Tables(2).Columns.Contains("est_composante") _
                    AndAlso UltraGrid1.ActiveRow.Cells.Item("est_composante").Value & "" = "non") Then
                'il a cliquer su une description ou sur la feuille detail_recette
                Me._valeur_retour = UltraGrid1.ActiveRow.Cells.Item("valeur_retour").Value
                Me.Close()
            End If
        End If
    End Sub

#End Region


End Class
