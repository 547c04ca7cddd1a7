Option Strict Off
Option Explicit On 
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient
''' <summary>
''' Lookup window over one worksheet. initialiser runs inside the constructor, so it only sees field
''' values already in place when New runs, and property setters called afterwards do not re-run it.
''' </summary>
Public Class Form1

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        initialiser()

    End Sub

#End Region


    ' l'object excel (fichier qui contient une feuille a traiter) 
    Private excel As excel_cytevik
    ' le dataset qui contient la feuile a traiter en rentrant avec excel on ramene tout les donnée dans un dataset 
    Private ds As New DataSet
    ' le nom de la feuille chargé qui sera traiter par notre excel 
    Private nom_feuille$
    ' le path vers l'emplacement de notre fichier excel 
    Private path$
    ' un petit tableau qui va contenir une liste de colonnes (array)
    '' une propriete va venir remplir notre tableau 
    Private colonne$()
#Region "propriete because suck gestion de variable blablabla"
    ''' <summary>
    ''' Late bound through Option Strict Off: Gi_DoubleClickRow calls Application.ActiveCell on it
    ''' at run time, so it must hold a worksheet object exposing that member.
    ''' </summary>
    Public Property _excel_worksheet() As Object
        Get
            Return excel_worksheet
        End Get
        Set(ByVal Value As Object)
            excel_worksheet = Value
        End Set
    End Property
    Public Property mode_cacher() As Boolean
        Get
            mode_cacher = mode_cacher_seulement
        End Get
        Set(ByVal Value As Boolean)
            mode_cacher_seulement = Value
        End Set
    End Property
    Public Property titre_fenetre() As String
        Get
            titre_fenetre = Me.Text
        End Get

        Set(ByVal Value As String)
            Me.Text = Value
        End Set
    End Property
    Public Property feuille_a_charger() As String
        Get
            feuille_a_charger = nom_feuille
        End Get
        Set(ByVal Value As String)
            nom_feuille = Value
        End Set
    End Property
    Public Property chemin_fichier() As String
        Get
            chemin_fichier = path
        End Get
        Set(ByVal Value As String)
            path = Value
        End Set
    End Property
    Public Property colonne_visible() As String()
        Get
            colonne_visible = colonne
        End Get
        Set(ByVal Value As String())
            ' Value must not be Nothing, since UBound throws on it. The next line then keeps the
            ' caller's array by reference, so later changes by the caller show through.
            ReDim colonne(UBound(Value))
            colonne = Value
        End Set
    End Property
    ' une propriete en sortie pour la value de retour 
    Private valeurDeRetour$
    Public ReadOnly Property valeurRetour() As String
        Get
            valeurRetour = valeurDeRetour
        End Get
    End Property
    ' une propriete en sortie pour la colonne de retour 
    Private colonneRetour$
    Public Property colonne_de_retour() As String
        Get
            colonne_de_retour = colonneRetour
        End Get
        Set(ByVal Value As String)
            colonneRetour = Value
        End Set
    End Property
    ''' <summary>
    ''' Two elements, width then height, each converted with CInt when the form is sized.
    ''' </summary>
    Private grosseur$(1)
    Public Property laSize() As String()
        Get
            laSize = grosseur
        End Get
        Set(ByVal Value As String())
            grosseur = Value
        End Set
    End Property
    ' une propriete en sortie pour la colonne de retour pour le groupe 
    Private colonne_aff_groupe$
    Public Property colonne_affichage_pourGroupe() As String
        Get
            colonne_affichage_pourGroupe = colonne_aff_groupe
        End Get
        Set(ByVal Value As String)
            colonne_aff_groupe = Value
        End Set
    End Property
    Private valeurContrainte_Groupe$()
    Public Property valeur_contrainte_pourGroupe() As String()
        Get
            valeur_contrainte_pourGroupe = valeurContrainte_Groupe
        End Get
        Set(ByVal Value As String())
            ReDim valeurContrainte_Groupe(UBound(Value))
            valeurContrainte_Groupe = Value
        End Set
    End Property
#End Region
#Region "propriete pour sql"
    ' les propriete qui on trait avec le sql exec et la récuperation des informations 
    ' la colonne affichage pour le combo 
    Private colonneEnCours_groupe As Integer = 0
    ' pour le sql on va se servir d'un string pour la requete au lieu dun hashtable 
    Private sql_utiliser As Boolean = False
    ''' <summary>
    ''' A non-empty request switches sql_utiliser on, and initialiser then skips the worksheet load
    ''' entirely.
    ''' </summary>
    Private sql_la_requete$ = ""
    ''''' property que la confit va se servir pour donner une string comme quoi le sql doit etre utiliser
    Public Property sql_requete() As String
        Get
            sql_requete = sql_la_requete
        End Get
        Set(ByVal Value As String)
            sql_la_requete = Value
            If Value <> "" Then
                sql_utiliser = True
            Else
                sql_utiliser = False
            End If
        End Set
    End Property
#End Region

    ' gere la langue du module 
    Private langue_application As texte.type_langue
    Private texte As New texte
    Public Property langue() As texte.type_langue
        Get
            langue = langue_application
        End Get
        Set(ByVal Value As texte.type_langue)
            langue_application = Value
        End Set
    End Property

    Private mode_cacher_seulement As Boolean = False

    Private excel_worksheet As Object
    ''' <summary>
    ''' Stays -1 until initialiser resolves colonneRetour against the loaded columns.
    ''' </summary>
    Private numeroColonneRetour As Integer = -1


    Enum direction
        gauche
        droite
    End Enum

    Private direction_decalage As direction = direction.droite
    ''' <summary>
    ''' No neighbouring-cell prompt is shown unless this is above 0.
    ''' </summary>
    Private nombre_colonne_deplacement As Integer = -1

    Private texte_afficher_popup As String = ""

    Private _activer_filtres As Boolean = True
    Public Property activer_filtres() As Boolean
        Get
            activer_filtres = _activer_filtres
        End Get
        Set(ByVal Value As Boolean)
            _activer_filtres = Value
        End Set
    End Property
    Private _activer_summary As Boolean = True
    Public Property activer_summary() As Boolean
        Get
            activer_summary = _activer_summary
        End Get
        Set(ByVal Value As Boolean)
            _activer_summary = Value
        End Set
    End Property


#Region "propriete entrante en vb (suck)"
    Public Property popup_direction_decalage() As direction
        Get
            popup_direction_decalage = direction_decalage
        End Get
        Set(ByVal Value As direction)
            direction_decalage = Value
        End Set
    End Property
    Public Property popup_nombre_colonne_deplacement() As Integer
        Get
            popup_nombre_colonne_deplacement = nombre_colonne_deplacement
        End Get
        Set(ByVal Value As Integer)
            nombre_colonne_deplacement = Value
        End Set
    End Property
    Public Property popup_string_afficher() As String
        Get
            popup_string_afficher = texte_afficher_popup
        End Get
        Set(ByVal Value As String)
            texte_afficher_popup = Value
        End Set
    End Property
#End Region


    Private rowFilterInitiale As String = ""
    Private _cacher_contraite_affichage As Boolean = False
    Public Property cacher_contraite_affichage() As Boolean
        Get
            cacher_contraite_affichage = _cacher_contraite_affichage
        End Get
        Set(ByVal Value As Boolean)
            _cacher_contraite_affichage = Value
        End Set
    End Property


    ' ce sub en gros permet d'initialiser notre object excel et de comprendre ce dont il a besoin 
    Sub initialiser()
        Try

            Dim positionX As Integer
            Dim positionY As Integer

            ' le sizing initiale de la forme 
            Me.Size = New System.Drawing.Size(CInt(grosseur(0)), CInt(grosseur(1)))

            ' On place le formulaire au milieu de l'ecran
            positionX = CInt((System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width / 2) - (Me.Size.Width / 2))
            positionY = CInt((System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height / 2) - (Me.Size.Height / 2))
            Me.Location = New Point(positionX, positionY)

            If Not sql_utiliser Then
                ' si pas de sql on le prends de la bonne maniere 
                If path <> "" Then
                    If Not IsNothing(colonne) Then
                        If nom_feuille <> "" Then
                            If colonneRetour <> "" Then


                                ' Column positions are looked up in this copy taken before the
                                ' sheet load, so they follow the order the caller passed in.
                                Dim maColonne$()
                                ReDim maColonne(UBound(colonne))
                                colonne.CopyTo(maColonne, 0)

                                excel = New excel_cytevik(path)
                                excel.vider_feuille()
                                excel.set_feuille(nom_feuille, colonne, Nothing)
                                ds = excel.get_dataset_filtrer()

                                ' declarer notre tableau source 
                                Dim dt As DataTable = ds.Tables(0)
                                ' The grid is bound to the DefaultView, so every RowFilter set
                                ' later on ds.Tables(0).DefaultView reshapes the grid; ds must
                                ' stay this same dataset.
                                Me.Gi.DataSource = dt.DefaultView

                                ' autodeterminer la grandeur de chacune des colonnes a afficher 
                                Me.Gi.DisplayLayout.GroupByBox.Prompt = texte.get_texte(langue_application, "glissez_une_colonne_ici_pour_grouper_par_cette_colonne")
                                Me.Gi.DisplayLayout.Override.ColumnAutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
                                Me.Gi.DisplayLayout.Override.ColumnSizingArea = Infragistics.Win.UltraWinGrid.ColumnSizingArea.EntireColumn
                                Me.Gi.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
                                ' Whole-row selection is what lets the double-click handler read
                                ' Gi.Selected.Rows(0).
                                Me.Gi.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect

                                If activer_filtres Then
                                    Me.Gi.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
                                End If
                                ' un peu de bonifications 
                                If activer_summary Then
                                    Me.Gi.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.BasedOnDataType
                                End If

                                ' pas reussi a mettre tlm sur un coup donc on traite par numero pour l'instant 
                                For x As Integer = 0 To Me.Gi.DisplayLayout.Bands(0).Columns.Count - 1
                                    Me.Gi.DisplayLayout.Bands(0).Columns(x).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                                Next

                                ' get_colonne_position returns 0 when the name is absent, the same
                                ' result as a match on the first column.
                                numeroColonneRetour = Me.get_colonne_position(colonneRetour, maColonne)

                                If colonne_aff_groupe <> "" Then
                                    Dim chaineWhere$ = ""
                                    Dim i As Integer

                                    colonneEnCours_groupe = Me.get_colonne_position(colonne_aff_groupe, maColonne)
                                    ' pour afficher les données pour le combo il nous faut remplir le combo avec la liste des choix qui vont être donnée 
                                    ' aux utilisateurs 
                                    ' si vous spécifier la clause where ne mettez pas where par contre juste le critere sinon sa plante bon 
                                    ' si vous passer deux valeur sa devient une clause where avec deux valeur or 

                                    '' on va lister les chois seulement selon la liste because faut bien hein ???
                                    If Not IsNothing(valeur_contrainte_pourGroupe) AndAlso valeur_contrainte_pourGroupe.Length > 0 Then
                                        For i = 0 To valeur_contrainte_pourGroupe.Length - 1
                                            If chaineWhere = "" Then
                                                ' Values are ORed and single quotes doubled, e.g.
                                                ' key Code with values A and O'B gives "Code= 'A' OR
                                                ' Code= 'O''B'".
                                                chaineWhere = Me.Gi.DisplayLayout.Bands(0).Columns(colonneEnCours_groupe).Key & "= '" & Replace(valeur_contrainte_pourGroupe(i), "'", "''") & "'"
                                            Else
                                                chaineWhere &= " OR " & Me.Gi.DisplayLayout.Bands(0).Columns(colonneEnCours_groupe).Key & "= '" & Replace(valeur_contrainte_pourGroupe(i), "'", "''") & "'"
                                            End If
                                        Next
                                        ' Kept so that choosing "*" in the group combo can restore
                                        ' this filter rather than clearing it.
                                        ds.Tables(0).DefaultView.RowFilter = chaineWhere
                                        rowFilterInitiale = chaineWhere

                                        Me.UltraComboEditor2.Visible = True
                                        Me.lbl_groupe.Visible = True
                                    End If

                                    ' sort et remplir notre arraylist pour éviter le blading de notre grilleBleue. pas beau mais bon 
                                    Dim vList As New ArrayList
                                    ' "*" stands for no group filter;
                                    ' UltraComboEditor2_ValueChanged tests for it.
                                    vList.Add("*")

                                    ' Runs after the row filter is set, so the combo offers only
                                    ' the groups that pass the constraint.
                                    For j As Integer = 0 To Me.Gi.Rows.Count - 1
                                        If Not vList.Contains(Me.Gi.Rows(j).Cells.Item(colonneEnCours_groupe).Value) Then
                                            vList.Add(Me.Gi.Rows(j).Cells.Item(colonneEnCours_groupe).Value)
                                        End If

                                    Next
                                    ' Compared as text, since a column may mix text, numbers and nulls.
                                    vList.Sort(Comparer(Of Object).Create(Function(a, b) String.Compare(a & "", b & "")))

                                    ' la routine pour blader dans le grid 

                                    ' on va d'abord filler le tableau 
                                    For j As Integer = 0 To vList.Count - 1
                                        Me.UltraComboEditor2.Items.Add(vList(j), vList(j) & "")
                                    Next


                                    If cacher_contraite_affichage = True Then
                                        ' Moves the grid up 24 pixels (designer top 52 to 28) and
                                        ' adds those 24 to its height to fill the hidden group
                                        ' row.
                                        Me.Gi.Location = New Point(4, 28)
                                        Me.Gi.Size = New Size(Me.Gi.Size.Width, Me.Gi.Size.Height + 24)
                                        Me.UltraComboEditor2.Visible = False
                                        Me.lbl_groupe.Visible = False
                                    End If

                                Else
                                    Me.Gi.Location = New Point(4, 28)
                                    Me.Gi.Size = New Size(Me.Gi.Size.Width, Me.Gi.Size.Height + 24)
                                    Me.UltraComboEditor2.Visible = False
                                    Me.lbl_groupe.Visible = False

                                End If

                                ' menu contextuelles du gos grillebulése 

                                Dim monMenu As New ContextMenuStrip

                                monMenu.Items.Add(texte.get_texte(langue_application, "choisir_colonnes_a_afficher"), Nothing, AddressOf menu_choix_colonnes_click)

                                Me.Gi.ContextMenuStrip = monMenu

                            End If
                        End If
                    End If
                End If
            End If



            ' on parametrise la recherche pour avoir enfin des colonnes a rechercher 
            parametriserRecherche()


        Catch ex As Exception
            ' The error is logged and swallowed, so the form still opens, possibly with an empty
            ' grid.
            cytevik_web.erreurlog("Dll Cytevik_interop_pour_excel", "Load", ex.ToString, Nothing, True, "non spécifié!", "Une erreur réseau s'est produite !", Nothing, "Une erreur inattendue s'est produite !", "", False, 0)
        End Try
    End Sub
    Private Sub menu_choix_colonnes_click(ByVal sender As Object, ByVal e As EventArgs)
        ' la routine qui permet d'avoir acces au panel de truc avec drag and drop 
        Me.Gi.ShowColumnChooser(texte.get_texte(langue_application, "choisir_colonnes_a_afficher_titre"))
    End Sub


    ''' <summary>
    ''' Debounces the keyword box; the interval is set in parametriserRecherche.
    ''' </summary>
    Friend WithEvents timerRecherche As New System.Windows.Forms.Timer

    ' configuration du timer for recherche et remplissage par combo de mes amis 
    Private Sub parametriserRecherche()
        ' This local ds hides the field of the same name; the grid's dataset is not touched here.
        Dim ds As New DataSet
        Dim dr As DataRow
        Dim dt As New DataTable
        ds.Tables.Add(dt)

        With dt.Columns
            .Add("nomCol", GetType(String))
            .Add("affichage", GetType(String))
        End With

        ' ajout de la ligne *  recherche envers de vue en cache caché
        dr = dt.NewRow
        dr("nomCol") = "*"
        dr("affichage") = "*"
        dt.Rows.Add(dr)

        ' Only columns visible at this moment are offered; columns shown later through the column
        ' chooser are not added to the list.
        For Each col As Infragistics.Win.UltraWinGrid.UltraGridColumn In Gi.DisplayLayout.Bands(0).Columns
            If col.Hidden = False Then
                dr = dt.NewRow
                dr("nomCol") = col.Key
                dr("affichage") = col.Header.Caption
                dt.Rows.Add(dr)
            End If
        Next
        ' remplir_Choix_Donnee takes column 0 as the value and column 1 as the display text.
        Me.remplir_Choix_Donnee(ds, Me.cmb_colonneRecherche, False, , False, False, 0)
        Me.cmb_colonneRecherche.Value = "*"

        ' 400 ms of idle typing before a search runs.
        timerRecherche.Interval = 400
        AddHandler Me.txt_recherche.TextChanged, AddressOf Me.txt_recherche_TextChanged
        AddHandler Me.cmb_colonneRecherche.ValueChanged, AddressOf Me.cmb_colonneRecherche_ValueChanged
        AddHandler Me.chk_recherche_meme_cell.CheckStateChanged, AddressOf Me.chk_recherche_meme_cell_CheckedStateChanged

    End Sub

    ' fonction vraiment importante qui va permettre de transformer la grille bleue qui est plate
    ' en une grille blanche transcendantale 
    Dim ancienTexteRecherche As String = "~~"
    Private Sub rechercher(ByVal memeSiTexteSimilaire As Boolean)

        ' supperieure de chance pour l'instant maybe meilleur solution a trouver a l'avenir, 
        ' mais controle qui vient du bon vieux temps
        ' apres tout c'est un code generique pas necessairement rapide 
        If Trim(Me.txt_recherche.Text) = "" Then

            ' gestion de la recherche prompt vide quand il le veulent ( tout afficher) 
            For Each r As Infragistics.Win.UltraWinGrid.UltraGridRow In Me.Gi.Rows
                If Not r.Cells Is Nothing Then
                    r.Hidden = False
                Else
                    For Each childBand As Infragistics.Win.UltraWinGrid.UltraGridChildBand In r.ChildBands
                        For Each ligne As Infragistics.Win.UltraWinGrid.UltraGridRow In childBand.Rows
                            ligne.Hidden = False
                        Next
                    Next
                End If
            Next
        Else

            Dim colRecherche As String = CStr(Me.cmb_colonneRecherche.Value)
            ' Consecutive spaces yield empty words, and InStr finds an empty string in any text,
            ' so such words match every non-null cell.
            Dim motsCle As String() = Trim(Me.txt_recherche.Text).Split(" ")
            ' Always True here, so the all-columns branch of rechercher_ligne is reached only if
            ' this changes.
            Dim mots_meme_cellule As Boolean = True
            Dim valeurDbNull As DBNull = DBNull.Value
            Dim texteSimilaire As Boolean

            'tableau des colonnes dans lesquels rechercher le mot cle (on les recherche toutes quand la recherche
            'est faite sur le *
            Dim tbl_vList As Hashtable
            Dim colonnes_a_rechercher() As String = {}

            ' When the new text starts with the previous text it can only narrow the result, so
            ' rechercher_ligne leaves already hidden rows hidden. Callers passing True force every
            ' row to be tested again.
            If memeSiTexteSimilaire = False Then
                If Not Me.txt_recherche.Text.StartsWith(ancienTexteRecherche) Then
                    texteSimilaire = False
                Else
                    texteSimilaire = True
                End If
            Else
                texteSimilaire = False
            End If

            ' Caches match results by cell value for this one search only.
            tbl_vList = New Hashtable

            For Each col As Infragistics.Win.UltraWinGrid.UltraGridColumn In Gi.DisplayLayout.Bands(0).Columns

                ' Hidden state is read at search time, so columns hidden through the chooser are
                ' no longer searched.
                If Not col.Hidden Then
                    If colRecherche = "*" OrElse colRecherche = col.Key Then
                        ReDim Preserve colonnes_a_rechercher(UBound(colonnes_a_rechercher) + 1)
                        colonnes_a_rechercher(UBound(colonnes_a_rechercher)) = col.Key
                    End If
                End If
            Next


            For Each r As Infragistics.Win.UltraWinGrid.UltraGridRow In Me.Gi.Rows
                ' Rows without cells are group-by rows; their data rows are tested, and the group
                ' is shown as soon as one of them is visible.
                If Not r.Cells Is Nothing Then
                    rechercher_ligne(r, mots_meme_cellule, colonnes_a_rechercher, valeurDbNull, motsCle, tbl_vList, texteSimilaire)
                Else
                    For Each childBand As Infragistics.Win.UltraWinGrid.UltraGridChildBand In r.ChildBands
                        For Each ligne As Infragistics.Win.UltraWinGrid.UltraGridRow In childBand.Rows
                            rechercher_ligne(ligne, mots_meme_cellule, colonnes_a_rechercher, valeurDbNull, motsCle, tbl_vList, texteSimilaire)
                            If Not ligne.Hidden Then
                                r.Hidden = False
                            End If
                        Next
                    Next
                End If
            Next

        End If
        ' Fires InitializeRow again so row-level formatting follows the new Hidden states.
        Me.Gi.Rows.Refresh(Infragistics.Win.UltraWinGrid.RefreshRow.FireInitializeRow)
        ancienTexteRecherche = Me.txt_recherche.Text
    End Sub

    ' c'est le code qui va avoir comme effet de rechercher ce qu'on lui demande 
    Private Sub rechercher_ligne(ByVal ligne As Infragistics.Win.UltraWinGrid.UltraGridRow, ByVal mots_meme_cellule As Boolean, ByVal colonnes_a_rechercher() As String, ByVal valeurDbNull As DBNull, ByVal motsCle() As String, ByVal tbl_vList As Hashtable, ByVal texteRechercheSimilaire As Boolean)
        ' Relies on the narrowing rule set in rechercher: a row hidden by the shorter text cannot
        ' match the longer one.
        If texteRechercheSimilaire AndAlso ligne.Hidden Then
            Exit Sub
        End If
        ' In this branch every keyword must appear in one single cell, and any searched column may
        ' supply that cell.
        If mots_meme_cellule Then
            Dim trouve As Boolean

            'pour chaque colonne dans laquelle on doit chercher
            For x As Integer = 0 To UBound(colonnes_a_rechercher)
                trouve = True
                ' Plain columns are tested on the raw Value; ValueList columns on the displayed
                ' Text, with the result cached by raw Value.
                'si la colonne contient la valeur DBnull passee en parametre, alors
                'on ne rend pas la ligne visible
                If ligne.Cells(colonnes_a_rechercher(x)).Value Is valeurDbNull Then
                    trouve = False
                ElseIf IsNothing(ligne.Cells(colonnes_a_rechercher(x)).Column.ValueList) Then
                    'check si la colonne contient le ou les mot/mots cle qu'on cherche
                    For i As Integer = 0 To UBound(motsCle)
                        If InStr(ligne.Cells(colonnes_a_rechercher(x)).Value, motsCle(i), CompareMethod.Text) = 0 Then
                            trouve = False
                            Exit For
                        End If
                    Next

                Else
                    'check si l'element de remplacement du champ contient le ou les mot cle qu'on cherche 
                    'on verifie que la valeur qu'on cherche ne soit pas deja dans la hashtable
                    If Not tbl_vList.ContainsKey(ligne.Cells(colonnes_a_rechercher(x)).Value) Then

                        'si la valeur n'y est pas, alors on la teste et on la met dans la hastable

                        'check si la colonne contient le ou les mot/mots cle qu'on cherche

                        For i As Integer = 0 To UBound(motsCle)
                            If InStr(ligne.Cells(colonnes_a_rechercher(x)).Text, motsCle(i), CompareMethod.Text) = 0 Then
                                trouve = False
                                Exit For
                            End If
                        Next

                        ' The key is the raw value alone, so one cached result serves every
                        ' ValueList column holding that value.
                        tbl_vList.Add(ligne.Cells(colonnes_a_rechercher(x)).Value, trouve)
                    Else
                        trouve = CBool(tbl_vList.Item(ligne.Cells(colonnes_a_rechercher(x)).Value))
                    End If
                End If
                ' The first matching column shows the row and ends the loop; a miss only hides it
                ' while no column has matched yet.
                If trouve Then
                    ' la ligne a été trouvée, on la montre
                    ligne.Hidden = False
                    Exit For
                Else
                    ' la ligne n'a ete trouveé, alors on cache si elle etait visible juste avant
                    If Not ligne.Hidden Then ligne.Hidden = True
                End If
            Next
        Else
            'on passe par chaque ligne de la grille et on compare la
            'liste des mots cle pour voir si au moins un de ceux-ci
            'n'est pas contenu dans la ligne. Si c'est le cas officier! :)
            Dim tout_trouvee As Boolean = True
            Dim un_trouve As Boolean

            ' Here each keyword may sit in a different column, but every keyword must be found
            ' somewhere in the row (AND across words).
            For i As Integer = 0 To UBound(motsCle)
                un_trouve = False
                'on passe par chaque colonne de la ligne
                For x As Integer = 0 To UBound(colonnes_a_rechercher)
                    'si la valeur de la cellule est nulle, on skip
                    If ligne.Cells(colonnes_a_rechercher(x)).Value Is valeurDbNull Then
                        ' Null cells are passed over as non-matching for the current word.
                        GoTo skip
                    End If

                    If IsNothing(ligne.Cells(colonnes_a_rechercher(x)).Column.ValueList) Then
                        'si il n'y a pas de valueList pour  cette colonne  
                        If InStr(ligne.Cells(colonnes_a_rechercher(x)).Value, motsCle(i), CompareMethod.Text) Then
                            'si la cellule contient la valeur cherchee

                            'si la valeur n'est pas contenue dans la cellule, on passe a la ligne suivante
                            un_trouve = True
                            Exit For
                        End If

                    Else
                        'si la colonne a une valuelist, alors on check si on a deja rencontre la valeur de
                        'l'item. Si tel est le cas, on utilise le resultat dans la hashtable pour le mot en cours, 
                        'sinon on check dans le texte du champ de remplacement
                        If tbl_vList.ContainsKey(CStr(i) & "---" & ligne.Cells(colonnes_a_rechercher(x)).Value) Then
                            'si la combination colonne/mot a deja ete rencontree alors on utilise le resultat
                            un_trouve = CBool(tbl_vList.Item(CStr(i) & "---" & ligne.Cells(colonnes_a_rechercher(x)).Value))
                            If un_trouve Then
                                Exit For
                            Else
                                GoTo skip
                            End If
                        End If

                        'sinon on check si le mot est pas dans le remplacement
                        If InStr(ligne.Cells(colonnes_a_rechercher(x)).Text, motsCle(i), CompareMethod.Text) Then
                            'si le mot est dans le remplacement, alors on le trouve
                            un_trouve = True
                            'on ajoute le resultat dans la hashtable pour ne plus a avoir a chercher si on rencontre
                            'la valeur un autre moment
                            tbl_vList.Add(CStr(i) & "---" & ligne.Cells(colonnes_a_rechercher(x)).Value, un_trouve)

                            Exit For
                        Else

                            'si le mot n'est pas contenu dans le remplacement, alors on ajoute quand meme les
                            'donnees dans la hashtable
                            tbl_vList.Add(CStr(i) & "---" & ligne.Cells(colonnes_a_rechercher(x)).Value, un_trouve)
                        End If

                    End If

skip:
                Next
                'si la ligne ne contenait pas le mot cle courant, on a finit (puisqu'on fait un AND)
                If Not un_trouve Then
                    tout_trouvee = False
                    Exit For
                End If
            Next

            'si toutes les mots cle ont ete trouves, on montre la ligne
            If tout_trouvee Then
                ligne.Hidden = False
            Else
                ligne.Hidden = True
            End If
        End If
    End Sub


    ' faudrait bien jamais que ca aille plus vite que un rechargement de page en web 5 millions de client 
    ' on met un timer une fois a 50 char par secondes c'est largement suffisant 
    Private Sub txt_recherche_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_recherche.TextChanged
        ' Stop then Start restarts the countdown, so the search runs once typing has paused for
        ' the full interval.
        timerRecherche.Stop()
        timerRecherche.Start()
    End Sub

    Private Sub cmb_colonneRecherche_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_colonneRecherche.ValueChanged
        rechercher(True)
    End Sub

    Private Sub chk_recherche_meme_cell_CheckedStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chk_recherche_meme_cell.CheckStateChanged
        rechercher(True)
    End Sub

    Private Sub timerRecherche_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timerRecherche.Tick
        rechercher(False)
        ' Stopping after the tick makes each pause trigger a single search.
        timerRecherche.Stop()
    End Sub

    ''' <summary>
    ''' Binds a combo to the first table of ds and restores the previous selection when it still
    ''' exists. The table needs at least two columns.
    ''' </summary>
    Private Sub remplir_Choix_Donnee(ByVal ds As DataSet, ByRef objet As Infragistics.Win.UltraWinEditors.UltraComboEditor, ByVal ligneVide As Boolean, Optional ByVal texteLigneVide As String = "", Optional ByVal LigneVideAuDebut As Boolean = False, Optional ByVal afficherEntete As Boolean = False, Optional ByVal valeurLigneVide As Object = 0)

        Dim valeurSelect As Object
        If ds.Tables(0).Columns.Count < 2 Then
            Throw New Exception("La méthode remplir_Choix_Donnee doit être appellée à partir d'une requête SQL qui retourne au moins 2 colonnes")
        End If

        If objet.SelectedIndex <> -1 And objet.Text <> "" Then
            valeurSelect = objet.Value
        Else
            valeurSelect = Nothing
        End If
        objet.SelectedIndex = -1
        objet.Text = ""

        If ds.Tables(0).Rows.Count > 0 Then
            If ligneVide Then
                Dim dr As DataRow
                dr = ds.Tables(0).NewRow
                dr(0) = valeurLigneVide
                ' il faudrait aussi porte la valeur du type de la valeur a utiliser sur toute la ligne a charger, pour l'instant 
                ' on le code en dur 
                If ds.Tables(0).Columns(1).DataType IsNot GetType(Int32) Then
                    dr(1) = texteLigneVide
                Else
                    dr(1) = 0
                End If

                If LigneVideAuDebut Then
                    ds.Tables(0).Rows.InsertAt(dr, 0)
                Else
                    ds.Tables(0).Rows.Add(dr)
                End If
            End If

            objet.DataSource = ds.Tables(0).DefaultView
            objet.ValueMember = ds.Tables(0).Columns(0).ColumnName
            objet.DisplayMember = ds.Tables(0).Columns(1).ColumnName
            If valeurSelect IsNot Nothing Then
                objet.Value = valeurSelect
            Else
                objet.SelectedIndex = -1
            End If

        Else
            ' With no rows the combo is bound to the emptied dataset, so earlier items disappear.
            ds.Tables(0).Clear()
            objet.DataSource = ds
        End If
    End Sub

#Region "service pour que la vie soit simple"
    Private Function get_colonne_position(ByVal valeur$, ByVal lettre_colonne$()) As Integer
        Dim i As Integer
        For i = 0 To UBound(lettre_colonne)
            If valeur = lettre_colonne(i) Then Return i
        Next
    End Function

#End Region


    ' permet de caché le programme quand il a cacher chi contraire exit pour ajax like behaviour genre 
    ' pas refresh 
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' In hidden mode closing only hides the form, so the same instance and its loaded data are
        ' reused on the next show.
        If mode_cacher_seulement Then
            Me.Visible = False
            e.Cancel = True
        End If
    End Sub

    ' c'est lui qui s'occupe quand il a double cliket sur quelque chose qui veut dire qu'il veut quelque chose ( je peux lavoir ? )
    ' et il y a exit le file 

    Private Sub Gi_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles Gi.DoubleClickRow
        Try

            If mode_cacher_seulement Then
                ' code qui gere la cellule active effet desire 
                If Not (IsDBNull(Gi.Selected.Rows(0).Cells(numeroColonneRetour).Value)) AndAlso CStr(Gi.Selected.Rows(0).Cells(numeroColonneRetour).Value) <> "" Then

                    ' On a locked cell nothing is written and the active cell does not move.
                    If Not excel_worksheet.Application.ActiveCell.Locked Then
                        ' c'est le code pour sortir la valeur de retour bien entendu 
                        ' dans le mode caché sa fait shoe 
                        excel_worksheet.Application.ActiveCell.Value = Gi.Selected.Rows(0).Cells(numeroColonneRetour).Value

                        ' Example with 2 columns from C5: the value goes in C5, the prompt fills
                        ' E5, the selection returns to C5 and then moves to C6. Only
                        ' direction.droite triggers the prompt.
                        If nombre_colonne_deplacement > 0 AndAlso direction_decalage = direction.droite Then
                            excel_worksheet.Application.ActiveCell.Offset(0, nombre_colonne_deplacement).Activate()

                            If Not excel_worksheet.Application.ActiveCell.Locked Then
                                ' InputBox returns an empty string on Cancel, and that empty
                                ' string is written to the cell.
                                excel_worksheet.Application.ActiveCell.Value = InputBox(texte_afficher_popup, texte_afficher_popup)
                            Else
                                MsgBox(Me.texte.get_texte(langue_application, "erreur_cellule_bloquer") & " : " & excel_worksheet.Application.ActiveCell.Name)
                            End If
                            excel_worksheet.Application.ActiveCell.Offset(0, -nombre_colonne_deplacement).Activate()
                        End If
                        excel_worksheet.Application.ActiveCell.Offset(1, 0).Activate()
                    End If
                    ' exit pour act comme un combo peu migniotte non 
                Else
                    Exit Sub
                End If
            Else
                ' Callers read valeurRetour after the form closes.
                valeurDeRetour = Gi.Selected.Rows(0).Cells(numeroColonneRetour).Value
                ' sub for normal 
                Me.Close()
            End If


        Catch ex As Exception
            cytevik_web.erreurlog("Form1 (grille)", "Gi_DoubleClickRow", ex.ToString, Nothing, False, "non spécifié!", "Une erreur réseau s'est produite !", Nothing, "Une erreur inattendue s'est produite !", "", False, 0)
            MsgBox(Me.texte.get_texte(langue_application, "erreur_worksheet_vba"))
        End Try

    End Sub

    ' pour sa je peux pas mettre sur la grille bleue because le control principal interpeller le key press non 
    ' pas découvert sur le web pourquoi visual a arreter le key event mais sa va me saver bien del mal 
    Private Sub Gi_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Gi.KeyPress
        ' Swallows every key press on the grid, so typing never edits or searches from inside it.
        e.Handled = True
    End Sub

    Private Sub UltraComboEditor2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraComboEditor2.ValueChanged
        ' permet de filtrer sur le groupe

        If UltraComboEditor2.Value = "*" Then
            ' Restores the constraint filter, which is empty when no group constraint was given.
            ds.Tables(0).DefaultView.RowFilter = rowFilterInitiale
        Else
            ' The appended "" turns a Nothing value into an empty string before quotes are
            ' doubled.
            ds.Tables(0).DefaultView.RowFilter = Gi.DisplayLayout.Bands(0).Columns(colonneEnCours_groupe).Key & " = '" & Replace(UltraComboEditor2.Value & "", "'", "''") & "'"
        End If
        ' Changing RowFilter rebuilds the grid rows, so keywords are re-applied to every row.
        rechercher(True)
        Gi.Rows.Refresh(RefreshRow.FireInitializeRow)
    End Sub

    ' persistance lors du deconnage de linstance 
    Private Sub Form1_Close(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Try
            ' File.Exists returns False for a folder, so CreateDirectory runs on every close; it
            ' does nothing when the folder already exists.
            If Not IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\excelEngine Cytevik") Then
                IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\excelEngine Cytevik")
            End If
            ' One layout file serves every instance and every worksheet.
            Gi.DisplayLayout.SaveAsXml(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\excelEngine Cytevik\layoutGrille.xml")
        Catch ex As Exception
            config_interop.erreurlog(ex, Nothing, True, True)
        End Try

    End Sub

    ' lors du load de la grile on load lapparence s'il y en un peut o shit 
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\excelEngine Cytevik\layoutGrille.xml") Then
                ' Load runs after initialiser, so the saved layout overrides its grid settings;
                ' filters and summaries are switched back on below.
                Gi.DisplayLayout.LoadFromXml(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\excelEngine Cytevik\layoutGrille.xml")
                ' un peu de bonifications 
                If activer_filtres Then
                    Me.Gi.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
                End If

                If activer_summary Then
                    Me.Gi.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.BasedOnDataType
                End If
            End If

        Catch ex As Exception
            config_interop.erreurlog(ex, Nothing, True, True)
        End Try
    End Sub


End Class
