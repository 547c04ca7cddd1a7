''' <summary>
''' Wraps a single TreeView form instance: every property reads or writes one of that form's fields,
''' so settings must be made before afficher_Interface. afficher_Interface sizes the form from
''' _axe_x and _axe_Y, calls construire_arbre, then shows it modally. An exception from ShowDialog
''' is sent to cytevik_web.erreurlog, while one from construire_arbre reaches the caller.
''' ajouter_Niveau_arborescence adds nom_afficher with no_niveau to _collection_Arborescence and
''' shows any failure in a message box instead of raising it. valeur_retour is meant to be read
''' after the dialog closes.
''' </summary>
Public Class cytevik_treeview

    Private tree As New TreeView()

#Region "public functions"

    Public Sub New()

    End Sub

    Public Sub afficher_Interface()

        tree.ClientSize = New System.Drawing.Size(tree._axe_x, tree._axe_Y)
        tree.construire_arbre()
        Try
            tree.ShowDialog()
        Catch ex As Exception
            cytevik_web.erreurlog("cytevik_treeview", "afficher_interface", ex.ToString)
        End Try

    End Sub

    Public Sub ajouter_Niveau_arborescence(ByVal no_niveau As Integer, ByVal nom_afficher As String)
        Try
            tree._collection_Arborescence.Add(nom_afficher, no_niveau)
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try
    End Sub

#End Region

#Region "public properties"

#Region "properties which change behaviors of the form"

    Public Property path_excel() As String
        Get
            Return tree._path_fichier_excel
        End Get
        Set(ByVal Value As String)
            tree._path_fichier_excel = Value
        End Set
    End Property

    Public Property titre_fenetre() As String
        Get
            Return tree.Text
        End Get
        Set(ByVal Value As String)
            tree.Text = Value
        End Set
    End Property

    Public Property nom_feuille_entete_recette() As String
        Get
            Return tree._nom_feuille_entete_recette
        End Get
        Set(ByVal Value As String)
            tree._nom_feuille_entete_recette = Value
        End Set
    End Property

    Public Property nom_feuille_details_recette() As String
        Get
            Return tree._nom_feuille_details_recette
        End Get
        Set(ByVal Value As String)
            tree._nom_feuille_details_recette = Value
        End Set
    End Property

    Public Property nom_feuille_composantes() As String
        Get
            Return tree._nom_feuille_composantes
        End Get
        Set(ByVal Value As String)
            tree._nom_feuille_composantes = Value
        End Set
    End Property

#End Region

    Public ReadOnly Property valeur_retour() As String
        Get
            Return tree._valeur_retour
        End Get
    End Property

    Public Property size_fenetre_largeur() As Integer
        Get
            Return tree._axe_x
        End Get
        Set(ByVal Value As Integer)
            tree._axe_x = Value
        End Set
    End Property

    Public Property size_fenetre_hauteur() As Integer
        Get
            Return tree._axe_Y
        End Get
        Set(ByVal Value As Integer)
            tree._axe_Y = Value
        End Set
    End Property

#End Region

End Class
