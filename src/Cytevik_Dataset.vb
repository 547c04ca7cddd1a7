' Builds an in-memory table of assembly lines, then turns their parent links into a string array.
' Callers add lines through AddRow and then call traiterDonnee; both work on the single table held
' in ds. traiterDonnee gives each line a Parent path, copies each line that another row names in
' its Produit2 so that both paths appear, and returns every row sorted by Produit2, type1 and
' type2. Each method logs its exception through config_interop.erreurlog instead of raising it.
Imports System.Windows.Forms

Public Class Cytevik_Dataset
    ''' <summary>
    ''' Holds the single "Excel" table that AddRow fills and traiterDonnee reads as Tables(0).
    ''' </summary>
    Dim ds As New DataSet

    Public Sub New()
        Try
            ds.Tables.Add("Excel")

            ds.Tables("Excel").Columns.Add("No", GetType(Integer))
            ds.Tables("Excel").Columns.Add("Code", GetType(String))
            ds.Tables("Excel").Columns.Add("Produit1", GetType(String))
            ds.Tables("Excel").Columns.Add("Type1", GetType(Integer))
            ds.Tables("Excel").Columns.Add("Type2", GetType(Integer))
            ds.Tables("Excel").Columns.Add("Produit2", GetType(Integer))
            ds.Tables("Excel").Columns.Add("description", GetType(String))
            ' AddRow leaves Parent and Enfant as DBNull; traiterDonnee fills Parent for every row
            ' and sets Enfant to 1 once a row is linked to a parent.
            ds.Tables("Excel").Columns.Add("Parent", GetType(String)).AllowDBNull = True
            ds.Tables("Excel").Columns.Add("Enfant", GetType(Integer)).AllowDBNull = True
        Catch ex As Exception
            config_interop.erreurlog("Cytevik Interop Dll Cytevik_Dataset", "sub new", ex.ToString(), Nothing, True, True, "Une erreur réseau s'est produite !", Nothing, "Une erreur inattendue s'est produite !", "", False, 0, "")
        End Try
    End Sub

    ''' <summary>
    ''' The table converts No, Type1, Type2 and Produit2 to Integer on assignment, so a non-numeric
    ''' value throws, the row is not added, and the result is Nothing instead of True.
    ''' </summary>
    Public Function AddRow(ByVal no As String, ByVal code As String, ByVal noProduit1 As String, ByVal type1 As String, ByVal type2 As String, ByVal noProduit2 As String, ByVal description As String)
        Try
            Dim dr As DataRow
            dr = ds.Tables(0).NewRow
            dr("no") = no
            dr("Code") = code
            dr("Produit1") = noProduit1
            dr("Type1") = type1
            dr("Type2") = type2
            dr("Produit2") = noProduit2
            dr("description") = description
            ds.Tables(0).Rows.Add(dr)
            AddRow = True
        Catch ex As Exception
            config_interop.erreurlog("Cytevik Interop Excel.vb", "AddRow", ex.ToString(), Nothing, True, True, "Une erreur réseau s'est produite !", Nothing, "Une erreur inattendue s'est produite !", "", False, 0, "")
        End Try
    End Function

    Public Function traiterDonnee()
        Try
            Dim DV As DataView
            DV = ds.Tables(0).DefaultView
            ' This sort affects only the view; the loops below index Rows, which keep insertion
            ' order.
            DV.Sort = "Produit1,type1,type2"



            Dim i As Object

            For i = 0 To ds.Tables(0).Rows.Count - 1
                ' Starts each path as Type1 and No joined by a dash, e.g. type1 3 and No 12 give
                ' "3-12".
                ds.Tables(0).Rows(i).Item("parent") = ds.Tables(0).Rows(i).Item("type1") & "-" & ds.Tables(0).Rows(i).Item("no")
            Next

            Dim j, k, l As Integer
            ' Taken once, before any insertion, so the passes cover only the original rows; the
            ' copies are added after them.
            l = ds.Tables(0).Rows.Count - 1
            Dim dr As DataRow
            ' Levels run from 5 down to 1.
            For i = 5 To 1 Step -1
                For j = 0 To l
                    ' A pass handles only rows whose Type1 equals its level, so a row with Type1
                    ' outside 1 to 5 keeps its first path and is never copied.
                    If ds.Tables(0).Rows(j).Item("type1") = i Then
                        For k = 0 To l
                            ' Row k is the parent of row j when its Produit2 is j's No. Enfant is
                            ' set below, so a line takes only its first parent.
                            If ds.Tables(0).Rows(j).Item("no") = ds.Tables(0).Rows(k).Item("produit2") And IsDBNull(ds.Tables(0).Rows(j).Item("enfant")) Then
                                ' The copy keeps Enfant as DBNull and lies past l, so it is never
                                ' scanned as j or k.
                                dr = ds.Tables(0).NewRow
                                dr.Item("no") = ds.Tables(0).Rows(j).Item("no")
                                dr.Item("Code") = ds.Tables(0).Rows(j).Item("code")
                                dr.Item("Produit1") = ds.Tables(0).Rows(j).Item("Produit1")
                                dr.Item("Type1") = ds.Tables(0).Rows(j).Item("type1")
                                dr.Item("Type2") = ds.Tables(0).Rows(j).Item("type2")
                                dr.Item("Produit2") = ds.Tables(0).Rows(j).Item("Produit2")
                                dr.Item("description") = ds.Tables(0).Rows(j).Item("description")
                                dr.Item("Parent") = ds.Tables(0).Rows(j).Item("Parent")
                                ' The copy goes after the original rows, so j and k keep pointing
                                ' at the same rows.
                                ds.Tables(0).Rows.Add(dr)
                                ' Replaces row j's path with its parent's path and number; e.g.
                                ' row j at "3-12" and row k with Parent "2-4" and No 4 give
                                ' "2-4-4", while the copy keeps "3-12".
                                ds.Tables(0).Rows(j).Item("Parent") = ds.Tables(0).Rows(k).Item("Parent") & "-" & ds.Tables(0).Rows(k).Item("No")

                                ds.Tables(0).Rows(j).Item("enfant") = 1
                            End If
                        Next
                    End If
                Next
            Next


            DV = ds.Tables(0).DefaultView
            ' No row filter is set, so the view lists every row, copies included, in this order.
            DV.Sort = "Produit2,type1,type2"

            ' One array row per table row and nine columns; an empty table gives upper bound -1,
            ' so no rows and the loop is skipped.
            Dim tableau(DV.Table.Rows.Count - 1, 8) As String
            For i = 0 To DV.Table.Rows.Count - 1
                tableau(i, 0) = DV(i).Item("no")
                tableau(i, 1) = DV(i).Item("code")
                tableau(i, 2) = DV(i).Item("produit1")
                tableau(i, 3) = DV(i).Item("Type1")
                tableau(i, 4) = DV(i).Item("Type2")
                tableau(i, 5) = DV(i).Item("Produit2")
                tableau(i, 6) = DV(i).Item("description")
                tableau(i, 7) = DV(i).Item("Parent")

                ' Enfant becomes "" for unlinked rows and copies and "1" for linked rows.
                If IsDBNull(DV(i).Item("enfant")) Then
                    tableau(i, 8) = ""
                Else
                    tableau(i, 8) = DV(i).Item("enfant")
                End If
            Next

            traiterDonnee = tableau

        Catch ex As Exception
            config_interop.erreurlog("Cytevik Interop Excel.vb", "traiterDonnee", ex.ToString(), Nothing, True, True, "Une erreur réseau s'est produite !", Nothing, "Une erreur inattendue s'est produite !", "", False, 0, "")
        End Try

    End Function

    ''' <summary>
    ''' Shows the No entries of a ListeAssemblage found on the clipboard under the
    ''' "Test1.ListeAssemblage" format, one per line; the table is left untouched.
    ''' </summary>
    Public Sub ChargerDataset(ByVal path As String, ByVal nomFeuille As String)
        Try
            Dim clip As IDataObject
            clip = Clipboard.GetDataObject()
            If clip.GetDataPresent("Test1.ListeAssemblage") Then
                Dim liste As ListeAssemblage = CType(clip.GetData("Test1.ListeAssemblage"), ListeAssemblage)
                ' A No array that is Nothing makes String.Join throw, and the handler below logs
                ' it.
                MsgBox(String.Join(vbCrLf, liste.No))
            End If
        Catch ex As Exception
            config_interop.erreurlog("Cytevik Interop Excel.vb", "ChargerDataset", ex.ToString(), Nothing, True, True, "Une erreur réseau s'est produite !", Nothing, "Une erreur inattendue s'est produite !", "", False, 0, "")
        End Try
    End Sub

End Class
