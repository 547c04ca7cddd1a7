' Stand-in for the Jet OleDb provider (a Windows component; Mono's System.Data.OleDb throws
' NotImplementedException): the members that excel_cytevik calls, reading the workbook with
' ExcelDataReader. Compiled into excelEngine from source, so this type wins over System.Data's.

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Private ReadOnly chaine As String
        ''' <summary>
        ''' Each sheet's rows by sheet name, read when the connection opens.
        ''' </summary>
        Friend Feuilles As Dictionary(Of String, List(Of Object()))

        Public Sub New(ByVal connectionString As String)
            chaine = connectionString
        End Sub

        ''' <summary>
        ''' Reads the workbook named by "Data Source="; throws when it is missing or no workbook.
        ''' </summary>
        Public Sub Open()
            Dim chemin As String = Text.RegularExpressions.Regex.Match(chaine, "Data Source=([^;]*)", Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value
            Dim lues As New Dictionary(Of String, List(Of Object()))(StringComparer.OrdinalIgnoreCase)
            Using flux As IO.Stream = IO.File.OpenRead(chemin), lecteur As Global.ExcelDataReader.IExcelDataReader = Global.ExcelDataReader.ExcelReaderFactory.CreateReader(flux)
                Do
                    Dim lignes As New List(Of Object())
                    While lecteur.Read()
                        Dim valeurs(lecteur.FieldCount - 1) As Object
                        For i As Integer = 0 To lecteur.FieldCount - 1
                            valeurs(i) = lecteur.GetValue(i)
                        Next
                        lignes.Add(valeurs)
                    End While
                    lues(lecteur.Name) = lignes
                Loop While lecteur.NextResult()
            End Using
            Feuilles = lues
        End Sub

        Public Sub Close()
            Feuilles = Nothing
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly requete As String
        Private ReadOnly connexion As OleDbConnection

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            requete = selectCommandText
            connexion = selectConnection
        End Sub

        ''' <summary>
        ''' Runs "SELECT * FROM [sheet$]" or "SELECT * FROM [sheet$A:C]" as Jet does with HDR=NO:
        ''' columns F1, F2 ... of type String, one row per sheet row up to the last used one, empty
        ''' cells as DBNull, the rows accepted. Returns the number of rows added.
        ''' </summary>
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(requete, "^SELECT \* FROM \[(.+)\$(?:([A-Z]+):([A-Z]+))?\]$", Text.RegularExpressions.RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New ArgumentException("Requête non prise en charge : " & requete)
            Dim lignes As List(Of Object()) = Nothing
            If Not connexion.Feuilles.TryGetValue(m.Groups(1).Value, lignes) Then
                Throw New ArgumentException("La feuille '" & m.Groups(1).Value & "' est introuvable.")
            End If

            Dim valeurs As List(Of String()) = lignes.Select(Function(l) l.Select(AddressOf texte).ToArray()).ToList()
            Dim derniereLigne As Integer = valeurs.FindLastIndex(Function(l) l.Any(Function(v) v IsNot Nothing))
            Dim premiere As Integer = 0
            Dim derniere As Integer = valeurs.Select(Function(l) Array.FindLastIndex(l, Function(v) v IsNot Nothing)).DefaultIfEmpty(-1).Max()
            If m.Groups(2).Success Then
                premiere = numeroColonne(m.Groups(2).Value)
                derniere = numeroColonne(m.Groups(3).Value)
            End If

            Dim table As DataTable = dataSet.Tables.Add(srcTable)
            For c As Integer = premiere To derniere
                table.Columns.Add("F" & (c - premiere + 1), GetType(String))
            Next
            For r As Integer = 0 To derniereLigne
                Dim rangee As DataRow = table.NewRow()
                For c As Integer = premiere To derniere
                    If c < valeurs(r).Length AndAlso valeurs(r)(c) IsNot Nothing Then rangee(c - premiere) = valeurs(r)(c)
                Next
                table.Rows.Add(rangee)
            Next
            table.AcceptChanges()
            Return derniereLigne + 1
        End Function

        Private Shared Function texte(ByVal valeur As Object) As String
            Dim resultat As String = Convert.ToString(valeur, Globalization.CultureInfo.InvariantCulture)
            Return If(resultat = "", Nothing, resultat)
        End Function

        ''' <summary>
        ''' A, B ... Z, AA, AB ... as a zero-based column number.
        ''' </summary>
        Private Shared Function numeroColonne(ByVal lettres As String) As Integer
            Dim numero As Integer = 0
            For Each lettre As Char In lettres.ToUpperInvariant()
                numero = numero * 26 + (AscW(lettre) - AscW("A"c) + 1)
            Next
            Return numero - 1
        End Function
    End Class

End Namespace
