''' <summary>
''' Checks excel_cytevik on classeur.xlsx. set_feuille loads a sheet, whole or only some columns,
''' and get_dataset_original returns it as read: F1, F2 … columns of text, blank cells as DBNull.
''' get_dataset_filtrer takes the first filled row as titles, and get_cellule reads one cell by
''' letter or number. Each test runs inside SurSTA, and one object loads several sheets with
''' vider_feuille called between them.
''' </summary>
Public Class ExcelTests

    Private Function colonnes(ByVal table As DataTable) As String
        Return String.Join(",", table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
    End Function

    <Fact>
    Public Sub set_feuille_garde_les_colonnes_demandees_dans_l_ordre_de_la_feuille()
        SurSTA(Sub()
                   Dim excel As New excel_cytevik(Chemin("classeur.xlsx"))
                   ' Asking for C then A still yields the sheet order A, C, and each column keeps
                   ' its name counted from A, so C becomes F3 and B is dropped.
                   Assert.True(excel.set_feuille("Liste", {"C", "A"}, Nothing))
                   Dim table As DataTable = excel.get_dataset_original().Tables(0)
                   Assert.Equal("F1,F3", colonnes(table))
                   ' Row index 1 holds the titles, so the first sheet row is read as a row too.
                   Assert.Equal("Code", table.Rows(1)(0))
                   Assert.Equal("Groupe", table.Rows(1)(1))
                   ' Every row down to the last used one is kept, blank rows included.
                   Assert.Equal(8, table.Rows.Count)

                   excel.vider_feuille()
                   Assert.True(excel.set_feuille("Liste"))
                   table = excel.get_dataset_original().Tables(0)
                   Assert.Equal("F1,F2,F3,F4,F5,F6", colonnes(table))
                   ' Numbers come back as invariant-culture text, so 3.5 reads "3.5" whatever the
                   ' machine's culture.
                   Assert.Equal("12", table.Rows(2)(3))
                   Assert.Equal("3.5", table.Rows(2)(4))
                   Assert.True(IsDBNull(table.Rows(3)(0)))
                   ' The loaded rows are already accepted, so a later change can be told apart by
                   ' RowState.
                   Assert.True(table.Rows.Cast(Of DataRow).All(Function(r) r.RowState = DataRowState.Unchanged))

                   excel.vider_feuille()
                   Assert.True(excel.set_feuille("Composantes"))
                   Assert.Equal("FARINE", excel.get_cellule("A", 2))
               End Sub)
    End Sub

    <Fact>
    Public Sub get_dataset_filtrer_prend_les_titres_de_la_premiere_ligne_remplie()
        SurSTA(Sub()
                   Dim excel As New excel_cytevik(Chemin("classeur.xlsx"))
                   excel.set_feuille("Liste")
                   Dim table As DataTable = excel.get_dataset_filtrer().Tables(0)
                   ' A repeated title gets a suffix (the second Note becomes Note_2), and a
                   ' numeric title such as 5 stays as it is.
                   Assert.Equal("Code,Nom,Groupe,Note,Note_2,5", colonnes(table))
                   ' Six rows lie below the titles but only five codes come out; the row whose
                   ' first cell is DBNull is not among them.
                   Assert.Equal({"A1", "B2", "C3", "D4", "E5"}, table.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Code"))))
               End Sub)
    End Sub

    <Fact>
    Public Sub get_cellule_par_lettre_et_par_numero()
        SurSTA(Sub()
                   Dim excel As New excel_cytevik(Chemin("classeur.xlsx"))
                   excel.set_feuille("Liste")
                   Assert.Equal("Pomme rouge", excel.get_cellule("B", 3))
                   ' A digit counts columns from 1, so "2" is B, while get_number_from_letter
                   ' counts from 0: C is 2, and AB is 1×26+2−1 = 27.
                   Assert.Equal("Pomme rouge", excel.get_cellule("2", 3))
                   Assert.Equal("", excel.get_cellule("A", 1))
                   Assert.Equal(2, excel.get_number_from_letter("C"))
                   Assert.Equal(27, excel.get_number_from_letter("AB"))
               End Sub)
    End Sub

    <Fact>
    Public Sub une_feuille_ou_un_fichier_absent_echoue()
        Dim messages As List(Of String) = SurSTA(
            Sub()
                Dim excel As New excel_cytevik(Chemin("classeur.xlsx"))
                Assert.False(excel.set_feuille("Absente"))
                Assert.False(New excel_cytevik(Chemin("absent.xlsx")).is_connected())
                Assert.False(New excel_cytevik(Chemin("../tests.dll")).is_connected())
            End Sub)
        ' Of the three failures, only one message is shown in all.
        Assert.Equal({"Une erreur inattendue s'est produite !"}, messages)
    End Sub

End Class
