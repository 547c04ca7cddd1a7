''' <summary>
''' Checks that texte.get_texte returns the English or French entry for a key, and a per-language
''' "invalid text" string for unknown keys.
''' </summary>
Public Class TexteTests

    <Fact>
    Public Sub get_texte_rend_l_entree_de_la_langue_demandee()
        Dim t As New texte
        Assert.Equal("Cancel", t.get_texte(texte.type_langue.anglais, "annuler"))
        Assert.Equal("Annuler", t.get_texte(texte.type_langue.francais, "annuler"))
        Assert.Equal("Invalid Text", t.get_texte(texte.type_langue.anglais, "cle_inconnue"))
        Assert.Equal("Texte invalide", t.get_texte(texte.type_langue.francais, "cle_inconnue"))
    End Sub

End Class
