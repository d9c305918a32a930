' Stand-in for the Windows-only OLE DB Excel provider (ACE 12 / Jet 4): it hands on to
' ExcelDataReader. Only the members that the program calls are here.
Imports ExcelDataReader

Namespace OleDb

    ''' <summary>Reads the sheet that the SelectCommand names into a DataSet.</summary>
    Public Class OleDbDataAdapter

        Public Property SelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub

        ''' <summary>
        ''' Adds to the DataSet one table, "Table", with the rows of the sheet named between the
        ''' brackets of "SELECT * FROM [Sheet$]" (the name is matched ignoring case, as Jet does).
        ''' With HDR=YES the first row gives the column names; a blank one is named F and the column
        ''' number, and a "." becomes "#", as in Jet. With HDR=NO the columns are F1, F2, ...
        ''' With IMEX=1 every value is text; otherwise it is the cell's value as ExcelDataReader
        ''' gives it (Double, DateTime, String, Boolean). Empty cells are DBNull. A sheet that does
        ''' not exist throws. Returns the number of rows.
        ''' </summary>
        Public Function Fill(dataSet As DataSet) As Integer
            Dim conexion As OleDbConnection = SelectCommand.Connection
            Dim libro As IExcelDataReader = conexion.AbiertoLibro()

            Dim sql As String = SelectCommand.CommandText
            Dim inicio As Integer = sql.IndexOf("["c) + 1
            Dim objeto As String = sql.Substring(inicio, sql.LastIndexOf("]"c) - inicio)
            Dim hoja As String = objeto
            If hoja.EndsWith("$") Then hoja = hoja.Substring(0, hoja.Length - 1)

            libro.Reset()
            Do While Not String.Equals(libro.Name, hoja, StringComparison.OrdinalIgnoreCase)
                If Not libro.NextResult() Then
                    Throw New Exception(String.Format("The Microsoft Access database engine could not find the object '{0}'. Make sure the object exists and that you spell its name and the path name correctly.", objeto))
                End If
            Loop

            Dim tabla As New DataTable("Table")
            Dim tipo As Type = If(conexion.ComoTexto, GetType(String), GetType(Object))
            Dim primeraFila As Boolean = True
            While libro.Read()
                If primeraFila Then
                    primeraFila = False
                    For i As Integer = 0 To libro.FieldCount - 1
                        Dim nombre As String = "F" & (i + 1)
                        If conexion.ConEncabezado Then
                            Dim titulo As String = Convert.ToString(libro.GetValue(i)).Replace(".", "#")
                            If titulo <> "" AndAlso Not tabla.Columns.Contains(titulo) Then nombre = titulo
                        End If
                        tabla.Columns.Add(nombre, tipo)
                    Next
                    If conexion.ConEncabezado Then Continue While
                End If

                Dim fila As DataRow = tabla.NewRow()
                For i As Integer = 0 To libro.FieldCount - 1
                    Dim valor As Object = libro.GetValue(i)
                    If valor IsNot Nothing Then
                        fila(i) = If(conexion.ComoTexto, Convert.ToString(valor), valor)
                    End If
                Next
                tabla.Rows.Add(fila)
            End While

            dataSet.Tables.Add(tabla)
            Return tabla.Rows.Count
        End Function

    End Class

End Namespace
