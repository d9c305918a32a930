' Stand-in for the Windows-only OLE DB Excel provider (ACE 12 / Jet 4): it hands on to
' ExcelDataReader. Only the members that the program calls are here.

Namespace OleDb

    ''' <summary>The schema that OleDbConnection.GetOleDbSchemaTable is asked for.</summary>
    Public Class OleDbSchemaGuid

        ' The value of DBSCHEMA_TABLES in OLE DB.
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")

    End Class

End Namespace
