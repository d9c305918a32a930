''' <summary>
''' Converts between a list of T and a DataTable by reflection over T's public properties, matching
''' columns to properties by name. The private constructor leaves only the shared methods.
''' ListaToDatatable builds one typed column per property and then one row per item.
''' DataTableToLista creates a new T per row and copies each same-named cell, turning DBNull into
''' "".
''' </summary>
Public NotInheritable Class Convertidor(Of T As New)
    Private Sub New()
    End Sub
    ''' <summary>
    ''' Realiza la conversión de una Lista genérica a un objeto Datatable.
    ''' Requiere que se especifique la entidad (Clase) asociada a la Lista.
    ''' </summary>
    Public Shared Function ListaToDatatable(items As List(Of T)) As DataTable
        Dim tablaDatos = New DataTable()
        Dim tarea = GetType(T)

        Dim contador As Int32

        'Crea el esquema del datatable
        For Each prop As System.Reflection.PropertyInfo In tarea.GetProperties

            Dim Columna As DataColumn = New DataColumn(prop.Name)
            ' Every property type must be one DataColumn accepts; a Nullable property type is
            ' rejected when set as DataType.
            Columna.DataType = prop.PropertyType
            tablaDatos.Columns.Add(Columna)
        Next

        'Carga los datos
        For Each item As T In items
            contador = 0
            ' Values are placed by position, in the order GetProperties yields, which is the same
            ' loop used to create the columns.
            Dim values2(tablaDatos.Columns.Count - 1) As Object
            For Each prop As System.Reflection.PropertyInfo In tarea.GetProperties
                values2(contador) = prop.GetValue(item, Nothing)
                contador += 1
            Next
            tablaDatos.Rows.Add(values2)
        Next

        Return tablaDatos
    End Function
    Public Shared Function DataTableToLista(tabla As DataTable) As List(Of T)
        Dim lista As New List(Of T)
        For i As Integer = 0 To tabla.Rows.Count - 1
            Dim tipo As Type = GetType(T)
            Dim tarea As T = New T
            For Each prop As System.Reflection.PropertyInfo In tipo.GetProperties
                ' Each property of T needs a column with the same name, or the row indexer throws.
                ' A DBNull cell becomes "", which only a String property can take.
                prop.SetValue(tarea, ValorDefault(tabla.Rows(i)(prop.Name)), Nothing)
            Next
            lista.Add(tarea)
        Next
        Return lista
    End Function
    Private Shared Function ValorDefault(objeto As Object) As Object
        If objeto Is DBNull.Value Then
            ' Returning "" instead of Nothing leaves String properties empty rather than null
            ' after conversion.
            Return ""
        Else
            Return objeto
        End If
    End Function

End Class
