Imports Infragistics.Win.UltraWinGrid

Public Class VuesTests

    <Fact>
    Public Sub la_barre_de_progression_avance_puis_se_ferme()
        SurSTA(Sub()
                   ' With min 0 and max 4, each actualiser adds 25 %. The fourth call reaches the
                   ' maximum, and the bar then hides and disposes itself.
                   Dim p As New progressBar With {.p_valeur_min = 0, .p_valeur_max = 4, .p_titre = "Chargement"}
                   p.Show()
                   Assert.Equal("Chargement", p.Text)
                   Assert.Equal("0 %", Prive(p, "Label1").Text)
                   p.actualiser()
                   Assert.Equal("25 %", Prive(p, "Label1").Text)
                   p.actualiser()
                   p.actualiser()
                   Assert.True(p.Visible)
                   p.actualiser()
                   Assert.False(p.Visible)
                   Assert.True(p.IsDisposed)
               End Sub)
    End Sub

    <Fact>
    Public Sub le_visualiseur_montre_les_donnees_et_imprime_en_apercu()
        ' pages is set by the second lambda, which SurSTA's timer runs on the same STA thread
        ' while the preview dialog is open.
        Dim pages As Integer = 0
        SurSTA(Sub()
                   Dim table As New DataTable
                   table.Columns.Add("Code")
                   table.Columns.Add("Nom")
                   For i As Integer = 1 To 120
                       table.Rows.Add("C" & i, "Nom " & i)
                   Next
                   Dim v As New cytevik_visualdatasource(table)
                   Dim g As UltraGrid = Prive(v, "g1")
                   Assert.Equal(120, g.Rows.Count)
                   Assert.Equal("Nom 3", g.Rows(2).Cells("Nom").Text)
                   Assert.Equal(Infragistics.Win.HeaderStyle.Standard, g.DisplayLayout.Override.HeaderStyle)
                   v.Show()
                   ' b1 opens a modal print preview. The callback prints it and closes it, which
                   ' lets the click return.
                   Prive(v, "b1").PerformClick()
               End Sub,
               Sub(f)
                   If TypeOf f Is PrintPreviewDialog Then
                       Dim apercu As PrintPreviewControl = f.Controls.OfType(Of PrintPreviewControl).Single()
                       ' A PreviewPrintController renders the pages in memory. 120 rows are
                       ' expected to take between 2 and 6 pages.
                       Dim controleur As New Printing.PreviewPrintController
                       apercu.Document.PrintController = controleur
                       apercu.Document.Print()
                       pages = controleur.GetPreviewPageInfo().Length
                       f.Close()
                   End If
               End Sub)
        Assert.InRange(pages, 2, 6)
    End Sub

End Class
