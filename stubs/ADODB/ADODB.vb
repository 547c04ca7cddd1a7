' Stand-in for the ADODB COM library (not served by any registry): a connection with the Errors
' collection that the error reports read. Nothing here opens a database, so it stays empty.
Namespace ADODB

    Public Class Connection
        Public ReadOnly Property Errors As New Errors
    End Class

    Public Class Errors
        Private ReadOnly liste As New List(Of Exception)

        Public ReadOnly Property Count As Integer
            Get
                Return liste.Count
            End Get
        End Property
    End Class

End Namespace
