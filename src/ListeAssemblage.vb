''' <summary>
''' Holds assembly fields as separate string arrays, read back from the clipboard by
''' Cytevik_Dataset.ChargerDataset.
''' </summary>
<Serializable()>
Public Class ListeAssemblage
    ''' <summary>
    ''' ChargerDataset reads only No, joining its entries one per line.
    ''' </summary>
    Public No() As String
    Public Code() As String
    Public Ligne() As String
    Public Produit() As String
    Public Type1() As String
    Public Type2() As String
    Public NoProduit() As String
    Public Description() As String
    Public Parent() As String

    ''' <summary>
    ''' Leaves every array Nothing; a caller can set the public fields directly.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Stores each argument array by reference, so later changes to a caller's array show through
    ''' this object; type1 and type2 go into Type1 and Type2.
    ''' </summary>
    Public Sub New(ByVal No() As String, ByVal Code() As String, ByVal Ligne() As String, ByVal Produit() As String, ByVal type1() As String, ByVal type2() As String, ByVal NoProduit() As String, ByVal Description() As String, ByVal Parent() As String)
        Try
            Me.No = No
            Me.Code = Code
            Me.Ligne = Ligne
            Me.Produit = Produit
            Me.Type1 = type1
            Me.Type2 = type2
            Me.NoProduit = NoProduit
            Me.Description = Description
            Me.Parent = Parent
        Catch ex As Exception
            config_interop.erreurlog("Cytevik Interop DLL Liste Assemblage", "Sub New", ex.ToString(), Nothing, True, "non spécifié!", "Une erreur réseau s'est produite !", Nothing, "Une erreur inattendue s'est produite !", "", False, 0, "")
        End Try
    End Sub

End Class
