' Stand-in for the Excel worksheet that a macro hands to Form1 (no Excel runs here). Form1 reaches
' it late bound through Application.ActiveCell; it holds the values written and the locked cells.
Namespace Excel

    Public Class Worksheet
        Friend Cellules As New SortedDictionary(Of String, Object)
        Friend Verrouillees As New HashSet(Of String)

        Public Sub New()
            Application = New Application With {.ActiveCell = Range("A1")}
        End Sub

        Public ReadOnly Property Application As Application

        ''' <summary>
        ''' The cells that hold a value, by address.
        ''' </summary>
        Public ReadOnly Property Valeurs As IDictionary(Of String, Object)
            Get
                Return Cellules
            End Get
        End Property

        ''' <summary>
        ''' Only a single-cell address such as C5 is parsed here; Excel's Range also takes areas
        ''' such as A1:B3, $A$1 forms and defined names.
        ''' </summary>
        Public Function Range(ByVal adresse As String) As Range
            Dim lettres As String = adresse.TrimEnd("0123456789".ToCharArray()).ToUpperInvariant()
            Dim colonne As Integer = 0
            For Each lettre As Char In lettres
                colonne = colonne * 26 + AscW(lettre) - AscW("A"c) + 1
            Next
            Return New Range(Me, CInt(adresse.Substring(lettres.Length)), colonne)
        End Function
    End Class

    Public Class Application
        Public Property ActiveCell As Range
    End Class

    Public Class Range
        Private ReadOnly feuille As Worksheet

        Friend Sub New(ByVal feuille As Worksheet, ByVal ligne As Integer, ByVal colonne As Integer)
            Me.feuille = feuille
            Row = ligne
            Column = colonne
        End Sub

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer

        ''' <summary>
        ''' The address, such as C5.
        ''' </summary>
        Public ReadOnly Property Name As String
            Get
                ' In Excel, Name is the range's defined name and the address comes from Address;
                ' here Name gives the address itself.
                Dim lettres As String = ""
                Dim reste As Integer = Column
                While reste > 0
                    lettres = ChrW(AscW("A"c) + (reste - 1) Mod 26) & lettres
                    reste = (reste - 1) \ 26
                End While
                Return lettres & Row
            End Get
        End Property

        Public Property Value As Object
            Get
                Dim valeur As Object = Nothing
                feuille.Cellules.TryGetValue(Name, valeur)
                Return valeur
            End Get
            Set(ByVal valeur As Object)
                feuille.Cellules(Name) = valeur
            End Set
        End Property

        Public Property Locked As Boolean
            Get
                Return feuille.Verrouillees.Contains(Name)
            End Get
            Set(ByVal valeur As Boolean)
                If valeur Then feuille.Verrouillees.Add(Name) Else feuille.Verrouillees.Remove(Name)
            End Set
        End Property

        Public Function Offset(ByVal lignes As Integer, ByVal colonnes As Integer) As Range
            Return New Range(feuille, Row + lignes, Column + colonnes)
        End Function

        Public Sub Activate()
            feuille.Application.ActiveCell = Me
        End Sub
    End Class

End Namespace
