' Stand-in for the Windows-only OLE DB Excel provider (ACE 12 / Jet 4): it hands on to
' ExcelDataReader. Only the members that the program calls are here.
Imports System.IO
Imports ExcelDataReader

Namespace OleDb

    ''' <summary>
    ''' A connection to one workbook (.xls or .xlsx). Open opens the file named by "Data Source=" and
    ''' fails, as the provider does, when it is missing or is not a workbook. The file stays open
    ''' until Close.
    ''' </summary>
    Public Class OleDbConnection

        Public Property ConnectionString As String

        ' The open workbook, read by GetOleDbSchemaTable and by OleDbDataAdapter.Fill.
        Friend Libro As IExcelDataReader
        ' From Extended Properties: HDR=NO means the first row is data (YES is the default);
        ' IMEX=1 means the values are read as text.
        Friend ConEncabezado As Boolean = True
        Friend ComoTexto As Boolean = False

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Sub Open()
            ' The builder takes the quoted Extended Properties value as one value.
            Dim partes As New Common.DbConnectionStringBuilder()
            partes.ConnectionString = ConnectionString
            Dim origen As String = CStr(partes("Data Source"))

            ConEncabezado = True
            ComoTexto = False
            Dim propiedades As Object = Nothing
            If partes.TryGetValue("Extended Properties", propiedades) Then
                For Each propiedad As String In CStr(propiedades).Split(";"c)
                    Dim par() As String = propiedad.Split("="c)
                    If par.Length = 2 Then
                        Select Case par(0).Trim().ToUpperInvariant()
                            Case "HDR"
                                ConEncabezado = Not par(1).Trim().Equals("NO", StringComparison.OrdinalIgnoreCase)
                            Case "IMEX"
                                ComoTexto = (par(1).Trim() = "1")
                        End Select
                    End If
                Next
            End If

            ' A missing file throws here; a file that is not a workbook throws in CreateReader.
            Dim archivo As New FileStream(origen, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Try
                Libro = ExcelReaderFactory.CreateReader(archivo)
            Catch
                archivo.Dispose()
                Throw
            End Try
        End Sub

        ''' <summary>Closes the workbook (and its file); nothing happens when it is not open.</summary>
        Public Sub Close()
            If Libro IsNot Nothing Then
                Libro.Dispose()
                Libro = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Lists the worksheets, in the workbook's order, in a TABLE_NAME column, each name followed
        ''' by "$" as Jet names them. Only the Tables schema is asked for, with no restrictions.
        ''' </summary>
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            Dim tablas As New DataTable("Tables")
            tablas.Columns.Add("TABLE_NAME", GetType(String))
            AbiertoLibro().Reset()
            Do
                tablas.Rows.Add(Libro.Name & "$")
            Loop While Libro.NextResult()
            Return tablas
        End Function

        Friend Function AbiertoLibro() As IExcelDataReader
            If Libro Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            Return Libro
        End Function

    End Class

End Namespace
