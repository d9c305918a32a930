' Stand-in for the Windows-only OLE DB Excel provider (ACE 12 / Jet 4): it hands on to
' ExcelDataReader. Only the members that the program calls are here.

Namespace OleDb

    ''' <summary>
    ''' Holds the query and its connection. The program only asks "SELECT * FROM [Sheet$]", which
    ''' OleDbDataAdapter.Fill reads.
    ''' </summary>
    Public Class OleDbCommand

        Public Property CommandText As String
        Public Property Connection As OleDbConnection

        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

    End Class

End Namespace
