Imports System.Data.OleDb
Imports System.Globalization

Public Class excel_cytevik

    Dim chaine_connexion As String
    Dim retour As String
    Dim feuille As String
    Dim excelConnexion As OleDbConnection
    Dim dataAdapteur As OleDbDataAdapter
    Dim dataSet As DataSet
    Dim dataSetClean As DataSet
    Dim format_provider As IFormatProvider

    'tableaux lettres colonnes
    Dim colonne_double As Double
    Dim tableau_lettre() As String = New String(25) {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
    Dim cpt1 As Integer
    Dim cpt2 As Integer
    Dim retour_chiffre As Integer

    Dim connexion As Boolean


    ''' <summary>
    ''' Créer une instance de excel_cytevik avec le fichier passé en paramètre
    ''' </summary>
    ''' <param name="chemin_fichier">Le fichier excel à traiter</param>
    Public Sub New(ByVal chemin_fichier As String)

        Try
            connexion = False
            'génération d'une instance (in memory) permettant de lire le fichier excel
            Me.chaine_connexion = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & chemin_fichier & ";Extended Properties=""Excel 8.0;HDR=NO;IMEX=1"""
            Me.excelConnexion = New OleDbConnection(Me.chaine_connexion)
            Me.excelConnexion.Open()
            connexion = True

            ' This is reached only after Open succeeds. On failure dataSet stays Nothing and
            ' set_feuille fails, so check is_connected first.
            Me.dataSet = New DataSet

        Catch ex As Exception
            connexion = False
        End Try
    End Sub


    ''' <summary>
    ''' Indique si la connexion semble correcte
    ''' </summary>
    ''' <returns>True si la connexion paraît possible, sinon false</returns>
    Public Function is_connected() As Boolean
        is_connected = connexion
    End Function

    ''' <summary>
    ''' Définit la feuille que l'on va devoir lire, et ne  récupère que les colonnes spécifiées dans le tableau
    ''' </summary>
    ''' <param name="nom_feuille">le nom de la feuille excel à ramener (ou book dans ADO)</param>
    ''' <param name="des_colonnes_en_parametre">Un tableau de lettres de colonnes à viser pour la feuille couramment traitée. Si nothing ou vide, récupère tout</param>
    ''' <returns>True si opération réussie, false en cas d'échec (écrit automatiquement data_errors dans les erreurs réseau)</returns>
    Public Function set_feuille(ByVal nom_feuille As String, Optional ByVal des_colonnes_en_parametre() As String = Nothing, Optional ByVal requete As String = "") As Boolean

        Try
            Me.feuille = nom_feuille
            'construction du datatable
            Dim rq As String = ""

            Dim ok_valeur As Boolean = True

            Dim tableau_colonnes_nom_num As New List(Of String)
            Dim colonnes_numeros As New List(Of Integer)

            Dim colonne As Integer

            If Not (IsNothing(des_colonnes_en_parametre)) Then
                For cpt1 As Integer = 0 To UBound(des_colonnes_en_parametre)
                    If tableau_colonnes_nom_num.Contains(des_colonnes_en_parametre(cpt1)) = False Then
                        tableau_colonnes_nom_num.Add(des_colonnes_en_parametre(cpt1))
                    End If


                    colonne = get_number_from_letter(des_colonnes_en_parametre(cpt1))
                    'laisser toujours la possibilité de récupérer plusieurs fois la meme (!?)
                    'comme ca I et D vont permettre le titre, la date
                    If colonnes_numeros.Contains(colonne) = False Then
                        colonnes_numeros.Add(colonne)
                    End If

                Next
            End If

            'calcul d'un éventuel décalage de colonnes, à appliquer plus bas, parce que le where n'est pas 
            'forcément la première colonne (ex : grille des idhex c'est (i,d ...)
            Dim min As Integer = 1000
            For Each i In colonnes_numeros
                If i - 1 < min Then
                    min = i - 1
                End If
            Next
            For cpt1 As Integer = 0 To colonnes_numeros.Count - 1
                colonnes_numeros(cpt1) = colonnes_numeros(cpt1) - min
            Next


            colonnes_numeros.Sort()

            tableau_colonnes_nom_num.Sort()

            requete = "SELECT * FROM [" & Me.feuille & "$" & If(tableau_colonnes_nom_num.Count = 0, "", tableau_colonnes_nom_num(0) & ":" & tableau_colonnes_nom_num(tableau_colonnes_nom_num.Count - 1)) & "]"

            Me.dataAdapteur = New OleDbDataAdapter(requete, Me.excelConnexion)

            'rempli avec la feuille concernée par le select
            Me.dataAdapteur.Fill(Me.dataSet, Me.feuille)

            'ici le système va éliminer les colonnes non souhaitées en parametre
            'de façon à avoir au final un dataset réduit et exactement conforme à ce qui est demandé
            If tableau_colonnes_nom_num.Count > 0 Then
                ' Walks down so that removing a column never shifts a position not yet checked. It
                ' works on Tables(0), so call vider_feuille before reading another sheet.
                For cpt2 As Integer = Me.dataSet.Tables(0).Columns.Count To 1 Step -1
                    If colonnes_numeros.Contains(cpt2) = False Then
                        Me.dataSet.Tables(0).Columns.Remove(Me.dataSet.Tables(0).Columns(cpt2 - 1))
                    End If
                Next
            End If

            set_feuille = True
        Catch ex As Exception
            Call cytevik_web.erreurlog("cytevik_excel", "set_feuille", ex.ToString, Nothing, True, "non spécifié!", "Une erreur réseau s'est produite !", Nothing, "Une erreur inattendue s'est produite !", "", False, 0)
            set_feuille = False
        End Try
    End Function

    ''' <summary>
    ''' Renvoie la valeur d'une cellule dans un dataset
    ''' </summary>
    ''' <param name="colonne">le numéro de colonne (lettre)</param>
    ''' <param name="ligne">le numéro de ligne (1 à n)</param>
    ''' <returns>La valeur de la case au format variant (pour conversions ultérieures)</returns>
    Public Function get_cellule(ByVal colonne As String, ByVal ligne As Integer) As Object
        Try
            'condition pour savoir s'il y a un numéro de colonne en parametre au lieu d'une lettre...(sinon get_number_from_letter du type vbleftpadding plante...)
            If Double.TryParse(colonne, NumberStyles.Any, Me.format_provider, Me.colonne_double) Then

                If IsDBNull(Me.dataSet.Tables(Me.feuille).Rows(ligne - 1).Item(Int32.Parse(CStr(Me.colonne_double)) - 1)) Then
                    retour = ""
                Else
                    retour = Me.dataSet.Tables(Me.feuille).Rows(ligne - 1).Item(Int32.Parse(CStr(Me.colonne_double)) - 1)
                End If
            Else

                If IsDBNull(Me.dataSet.Tables(Me.feuille).Rows(ligne - 1).Item(get_number_from_letter(colonne))) Then
                    retour = ""
                Else
                    retour = Me.dataSet.Tables(Me.feuille).Rows(ligne - 1).Item(get_number_from_letter(colonne))
                End If
            End If

            Return retour

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Renvoie le numéro associé à une lettre de colonne (considère que la colonne peut -être du type AB ou AC, i.e le nombre de lettres est réduit à
    ''' 2 dans le cas d'une colonne multiple...
    ''' </summary>
    ''' <param name="lettre">La lettre en une ou deux majuscules(A-Z)</param>
    Public Function get_number_from_letter(ByVal lettre As String)
        ' Returns a zero-based index: C gives 2, AA gives 26 and AB gives 27. Only the first two
        ' letters are read, and an unknown letter returns Nothing.
        If lettre.Length = 1 Then
            For cpt1 = 0 To 25
                If lettre.ToUpper.Chars(0) = Me.tableau_lettre(cpt1) Then
                    retour_chiffre = cpt1
                    Return retour_chiffre
                End If
            Next
        Else

            For cpt1 = 0 To 25
                If lettre.ToUpper.Chars(0) = Me.tableau_lettre(cpt1) Then
                    retour_chiffre = ((26 * cpt1) + 26)

                    For cpt2 = 0 To 25
                        If lettre.ToUpper.Chars(1) = Me.tableau_lettre(cpt2) Then
                            retour_chiffre = retour_chiffre + cpt2
                            Return retour_chiffre
                        End If
                    Next
                End If
            Next
        End If

    End Function


    ''' <summary>
    ''' Récupère le dataset de la feuille active traitée par le processus d'import, sans les lignes vides et avec les intitulés collés pour plus de clarté
    ''' </summary>
    ''' <returns>Un dataset vide si échec ou une feuille excel vide </returns>
    Public Function get_dataset_filtrer() As DataSet
        Try
            Dim supp_ligne As Boolean
            Dim cpt3 As Integer

            Dim ecr As String
            Dim ecr_remplace As String
            Dim cpt4 As Integer

            'check si au moins une case pleine de la ligne donnée pour la structure de contrôle
            Dim pas_vide_ligne As Boolean

            ' a/récupère donc la copie vierge du dataset 
            Me.dataSetClean = New DataSet
            ' Copy keeps the rows' Unchanged state from Fill and leaves the original data set
            ' untouched.
            Me.dataSetClean = Me.dataSet.Copy

            For cpt3 = 0 To Me.dataSet.Tables.Count - 1
                'on traite toutes les lignes du dataset au design... puis on 
                For cpt1 = Me.dataSet.Tables(cpt3).Rows.Count - 1 To 0 Step -1

                    'reinit structure de controle
                    pas_vide_ligne = True


                    For cpt2 = 0 To Me.dataSet.Tables(cpt3).Columns.Count - 1
                        ' pas_vide_ligne stays True only when every cell is null or an empty
                        ' string, so True means the row is empty.
                        If (Not IsDBNull(Me.dataSet.Tables(cpt3).Rows(cpt1).Item(cpt2)) AndAlso CStr(Me.dataSet.Tables(cpt3).Rows(cpt1).Item(cpt2)) <> "") Then
                            pas_vide_ligne = False
                        Else
                            'si une case est vide et de type text (bidouille pour les notes sur 20, de type text), on lui permet de le rester pour le type charactère'
                            If Me.dataSetClean.Tables(cpt3).Columns(cpt2).DataType Is GetType(String) Then
                                Me.dataSetClean.Tables(cpt3).Rows(cpt1).Item(cpt2) = ""
                            End If
                        End If
                    Next
                    If pas_vide_ligne Then
                        ' Delete only marks the row, so the copy's row positions stay aligned with
                        ' the original being scanned.
                        Me.dataSetClean.Tables(cpt3).Rows(cpt1).Delete()
                    End If
                Next

                For cpt1 = 0 To Me.dataSetClean.Tables(cpt3).Columns.Count - 1
                    For cpt2 = 0 To Me.dataSetClean.Tables(cpt3).Rows.Count - 1
                        ' Deleted rows keep their index until AcceptChanges, so the first row
                        ' still Unchanged or Modified is the first filled row. If every row is
                        ' empty, cpt2 ends at Rows.Count, the next line throws, and the function
                        ' shows the message and returns Nothing.
                        If (Me.dataSetClean.Tables(cpt3).Rows(cpt2).RowState = DataRowState.Unchanged Or Me.dataSetClean.Tables(cpt3).Rows(cpt2).RowState = DataRowState.Modified) Then
                            Exit For
                        End If
                    Next

                    If Not (IsDBNull(Me.dataSetClean.Tables(cpt3).Rows(cpt2).Item(cpt1))) Then
                        supp_ligne = True

                        ecr = Me.dataSetClean.Tables(cpt3).Rows(cpt2).Item(cpt1)
                        ecr_remplace = ecr

                        cpt4 = 2

                        ' Only columns whose own title cell is filled are compared. On a clash the
                        ' suffix grows and the scan runs again: if "Note" and "Note_2" are taken,
                        ' the title becomes "Note_3".
                        For cpt5 = 0 To Me.dataSetClean.Tables(cpt3).Columns.Count - 1
                            If (cpt5 <> cpt1) Then
                                If Not (IsDBNull(Me.dataSetClean.Tables(cpt3).Rows(cpt2).Item(cpt5))) Then
                                    If ecr_remplace = Me.dataSetClean.Tables(cpt3).Columns(cpt5).ColumnName Then
                                        ecr_remplace = ecr & "_" & cpt4
                                        cpt4 = cpt4 + 1
                                        'revire dans la boucle de sécurité
                                        cpt5 = -1
                                    End If
                                End If
                            End If
                        Next

                        ' An empty title cell, set to "" above for text columns, is replaced by
                        ' the column's zero-based index, such as "3".
                        If ecr_remplace = "" Then ecr_remplace = cpt1

                        Me.dataSetClean.Tables(cpt3).Columns(cpt1).ColumnName = ecr_remplace
                    End If
                Next

                ' The title row is only marked deleted here; AcceptChanges below removes it with
                ' the empty rows. cpt2 still holds its index because every column searches the
                ' same rows.
                Me.dataSetClean.Tables(cpt3).Rows(cpt2).Delete()
            Next

            'le changement de noms de titres ne provoque aucune erreur elle...
            Me.dataSetClean.AcceptChanges()

            get_dataset_filtrer = Me.dataSetClean
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function

    Public Function get_dataset_original() As DataSet
        Return Me.dataSet
    End Function

    ''' <summary>
    ''' permet de passer a une autre feuille sans devoir créer une nouvelle instance de classe
    ''' (ramène un dataset complètement réinitialisé)
    ''' </summary>
    Public Sub vider_feuille()
        Me.dataSet = Nothing
        Me.dataSet = New DataSet
    End Sub

    Public Function fermer()
        Me.dataAdapteur = Nothing
        Me.dataSet = Nothing

        Me.excelConnexion.Close()

    End Function
End Class
