''' <summary>
''' Checks Cytevik_Dataset. AddRow takes seven text fields per line, and traiterDonnee turns the
''' lines into a string array with two more columns: a dash-joined path and a mark. ChargerDataset
''' is checked against a ListeAssemblage put on the clipboard. Tests that can show a message run
''' inside SurSTA, and its returned list is compared as the messages shown.
''' </summary>
Public Class AssemblageTests

    <Fact>
    Public Sub traiterDonnee_rend_une_ligne_par_assemblage_avec_son_parent()
        Dim d As New Cytevik_Dataset
        Assert.True(d.AddRow("1", "ASM", "10", "2", "0", "5", "Assemblage"))
        Assert.True(d.AddRow("2", "VIS", "10", "1", "0", "7", "Vis"))
        Assert.True(d.AddRow("3", "ECROU", "20", "1", "1", "9", "Ecrou"))
        ' The eighth column joins the fourth field and the No with a dash: ASM gives "2" and "1",
        ' so "2-1"; VIS gives "1-2". With no No matching another line, every mark stays empty and
        ' the order of input is kept.
        Dim tableau(,) As String = d.traiterDonnee()
        Assert.Equal(New String(,) {{"1", "ASM", "10", "2", "0", "5", "Assemblage", "2-1", ""},
                                    {"2", "VIS", "10", "1", "0", "7", "Vis", "1-2", ""},
                                    {"3", "ECROU", "20", "1", "1", "9", "Ecrou", "1-3", ""}}, tableau)

        ' A line whose No is another line's Produit2 takes that line's parent and No, the last
        ' line too, and keeps a copy with its own parent; the lines come out by Produit2.
        d = New Cytevik_Dataset
        d.AddRow("1", "ASM", "10", "2", "0", "5", "Assemblage")
        d.AddRow("5", "SOUS", "10", "1", "0", "7", "Sous-assemblage")
        d.AddRow("7", "VIS", "20", "1", "0", "3", "Vis")
        ' This input must show no message; the run goes through SurSTA so that any message would
        ' be caught.
        Assert.Empty(SurSTA(Sub() tableau = d.traiterDonnee()))
        ' The ninth column reads "1" only on a moved line and stays empty on its copy with its own
        ' parent.
        Assert.Equal(New String(,) {{"7", "VIS", "20", "1", "0", "3", "Vis", "2-1-1-5", "1"},
                                    {"7", "VIS", "20", "1", "0", "3", "Vis", "1-7", ""},
                                    {"1", "ASM", "10", "2", "0", "5", "Assemblage", "2-1", ""},
                                    {"5", "SOUS", "10", "1", "0", "7", "Sous-assemblage", "2-1-1", "1"},
                                    {"5", "SOUS", "10", "1", "0", "7", "Sous-assemblage", "1-5", ""}}, tableau)
    End Sub

    <Fact>
    Public Sub AddRow_refuse_un_numero_non_numerique()
        Dim resultat As Object = True
        Dim messages As List(Of String) = SurSTA(Sub() resultat = New Cytevik_Dataset().AddRow("x", "ASM", "10", "2", "0", "5", "Assemblage"))
        ' A non-numeric No makes AddRow return Nothing, not False, so the result starts as True to
        ' show the change.
        Assert.Null(resultat)
        Assert.Contains("AddRow", Assert.Single(messages))
    End Sub

    <Fact>
    Public Sub ChargerDataset_montre_les_numeros_du_presse_papiers()
        Dim messages As List(Of String) = SurSTA(
            Sub()
                Clipboard.SetData("Test1.ListeAssemblage", New ListeAssemblage({"12", "14"}, {"A", "B"}, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing))
                Call New Cytevik_Dataset().ChargerDataset("", "")
            End Sub)
        ' ChargerDataset shows the first array of the clipboard's ListeAssemblage as one message,
        ' one number per line.
        Assert.Equal({"12" & vbCrLf & "14"}, messages)
    End Sub

End Class
