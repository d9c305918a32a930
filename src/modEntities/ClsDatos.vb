Imports System.Reflection
Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Lectura y escritura comun de las entidades: cada columna de la tabla va y viene de la
    ''' propiedad publica del mismo nombre; los valores viajan como parametros (@p0, @p1, ...).
    ''' </summary>
    Public Class ClsDatos

        Private Shared ReadOnly Columnas As New Dictionary(Of String, List(Of String))

        Public Shared Function Comando(sql As String, conn As MySqlConnection, trn As MySqlTransaction, valores() As Object) As MySqlCommand
            Dim cmd As New MySqlCommand(sql, conn, trn)
            For i As Integer = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(valores(i), DBNull.Value))
            Next
            Return cmd
        End Function

        Public Shared Function Lista(Of T As New)(sql As String, conn As MySqlConnection, ParamArray valores() As Object) As List(Of T)
            Dim lst As New List(Of T)
            Using cmd = Comando(sql, conn, Nothing, valores), dr = cmd.ExecuteReader()
                While dr.Read()
                    Dim obj As New T
                    Copiar(dr, obj)
                    lst.Add(obj)
                End While
            End Using
            Return lst
        End Function

        ''' <summary>Copia en obj la primera fila; devuelve False si no hay filas.</summary>
        Public Shared Function Llenar(obj As Object, sql As String, conn As MySqlConnection, ParamArray valores() As Object) As Boolean
            Using cmd = Comando(sql, conn, Nothing, valores), dr = cmd.ExecuteReader()
                If Not dr.Read() Then Return False
                Copiar(dr, obj)
                Return True
            End Using
        End Function

        Public Shared Function Escalar(sql As String, conn As MySqlConnection, ParamArray valores() As Object) As Object
            Using cmd = Comando(sql, conn, Nothing, valores)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        ''' <summary>Inserta las columnas de la tabla que obj tiene como propiedades; devuelve el id nuevo.</summary>
        Public Shared Function Insertar(obj As Object, tabla As String, conn As MySqlConnection, trn As MySqlTransaction) As Integer
            Dim cols = ColumnasDe(tabla, conn).Where(Function(c) c <> "id" AndAlso Propiedad(obj.GetType, c) IsNot Nothing).ToList
            Dim sql = "INSERT INTO " & tabla & " (" & String.Join(", ", cols) & ") VALUES (" &
                      String.Join(", ", cols.Select(Function(c, i) "@p" & i)) & ")"
            Using cmd = Comando(sql, conn, trn, cols.Select(Function(c) Valor(obj, c)).ToArray)
                cmd.ExecuteNonQuery()
                Return CInt(cmd.LastInsertedId)
            End Using
        End Function

        Public Shared Sub Actualizar(obj As Object, tabla As String, conn As MySqlConnection, trn As MySqlTransaction, Optional clave As String = "id")
            Dim cols = ColumnasDe(tabla, conn).Where(Function(c) c <> "id" AndAlso c <> clave AndAlso Propiedad(obj.GetType, c) IsNot Nothing).ToList
            Dim sql = "UPDATE " & tabla & " SET " & String.Join(", ", cols.Select(Function(c, i) c & " = @p" & i)) & " WHERE " & clave & " = @p" & cols.Count
            Dim valores = cols.Select(Function(c) Valor(obj, c)).ToList
            valores.Add(Valor(obj, clave))
            Using cmd = Comando(sql, conn, trn, valores.ToArray)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Private Shared Function ColumnasDe(tabla As String, conn As MySqlConnection) As List(Of String)
            Dim clave = conn.Database & "." & tabla
            SyncLock Columnas
                If Not Columnas.ContainsKey(clave) Then
                    Dim lst As New List(Of String)
                    Using cmd = Comando("SELECT COLUMN_NAME FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = @p0 ORDER BY ORDINAL_POSITION", conn, Nothing, {tabla}),
                          dr = cmd.ExecuteReader()
                        While dr.Read()
                            lst.Add(dr.GetString(0))
                        End While
                    End Using
                    Columnas(clave) = lst
                End If
                Return Columnas(clave)
            End SyncLock
        End Function

        ''' <summary>La propiedad publica con ese nombre, la del mismo caso primero.</summary>
        Private Shared Function Propiedad(tipo As Type, nombre As String) As PropertyInfo
            Dim props = tipo.GetProperties(BindingFlags.Public Or BindingFlags.Instance).Where(Function(p) p.GetIndexParameters.Length = 0)
            Return If(props.FirstOrDefault(Function(p) p.Name = nombre), props.FirstOrDefault(Function(p) String.Equals(p.Name, nombre, StringComparison.OrdinalIgnoreCase)))
        End Function

        Private Shared Function Valor(obj As Object, columna As String) As Object
            Dim v = Propiedad(obj.GetType, columna).GetValue(obj)
            If TypeOf v Is Date AndAlso CDate(v) = Date.MinValue Then Return Nothing
            Return v
        End Function

        Private Shared Sub Copiar(dr As MySqlDataReader, obj As Object)
            For i As Integer = 0 To dr.FieldCount - 1
                Dim prop = Propiedad(obj.GetType, dr.GetName(i))
                If prop Is Nothing OrElse Not prop.CanWrite OrElse dr.IsDBNull(i) Then Continue For
                Dim tipo = If(Nullable.GetUnderlyingType(prop.PropertyType), prop.PropertyType)
                prop.SetValue(obj, If(tipo Is GetType(Object), dr.GetValue(i), Convert.ChangeType(dr.GetValue(i), tipo)))
            Next
        End Sub

        Public Shared Sub Borrar(tabla As String, id As Integer, conn As MySqlConnection, trn As MySqlTransaction)
            Ejecutar("DELETE FROM " & tabla & " WHERE id = @p0", conn, trn, id)
        End Sub

        Public Shared Sub Ejecutar(sql As String, conn As MySqlConnection, trn As MySqlTransaction, ParamArray valores() As Object)
            Using cmd = Comando(sql, conn, trn, valores)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>El valor del dato adicional en un texto "nombre=valor" por linea; vacio si no esta.</summary>
        Public Shared Function LeerAdicional(adicionales As String, nombre As String) As String
            For Each linea In If(adicionales, "").Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Reverse
                If linea.StartsWith(nombre & "=") Then Return linea.Substring(nombre.Length + 1)
            Next
            Return ""
        End Function

        ''' <summary>El texto de adicionales con el dato puesto (reemplazado si estaba).</summary>
        Public Shared Function PonerAdicional(adicionales As String, nombre As String, valor As Object) As String
            Dim lineas = If(adicionales, "").Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) Not l.StartsWith(nombre & "=")).ToList
            lineas.Add(nombre & "=" & Convert.ToString(valor, Globalization.CultureInfo.InvariantCulture))
            Return String.Join(vbLf, lineas)
        End Function

        ''' <summary>Un objeto nuevo con la fila de la tabla con ese id (vacio si no hay).</summary>
        Public Shared Function PorId(Of T As New)(tabla As String, id As Integer) As T
            Dim obj As New T
            If id <> 0 Then Llenar(obj, "SELECT * FROM " & tabla & " WHERE id = @p0", ClsVariablesSesion.Instancia.getConn, id)
            Return obj
        End Function

        ''' <summary>Las filas de la tabla con esa columna igual al valor, por id.</summary>
        Public Shared Function PorColumna(Of T As New)(tabla As String, columna As String, valor As Object) As List(Of T)
            Return Lista(Of T)("SELECT * FROM " & tabla & " WHERE " & columna & " = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, valor)
        End Function

        ''' <summary>
        ''' El id de la fila de la tabla con ese nombre (y las otras columnas con sus valores, en
        ''' pares columna, valor); la crea si no esta.
        ''' </summary>
        Public Shared Function IdPorNombre(tabla As String, columna As String, nombre As String, ParamArray otras() As Object) As Integer
            Dim conn = ClsVariablesSesion.Instancia.getConn
            Dim pares = Enumerable.Range(0, otras.Length \ 2).ToList
            Dim cols = {columna}.Concat(pares.Select(Function(i) CStr(otras(2 * i)))).ToList
            Dim valores = {CObj(nombre)}.Concat(pares.Select(Function(i) otras(2 * i + 1))).ToArray
            Dim id = Escalar("SELECT id FROM " & tabla & " WHERE " & String.Join(" AND ", cols.Select(Function(c, i) c & " = @p" & i)) & " ORDER BY id LIMIT 1", conn, valores)
            If id IsNot Nothing AndAlso Not IsDBNull(id) Then Return CInt(id)
            Using cmd = Comando("INSERT INTO " & tabla & " (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", cols.Select(Function(c, i) "@p" & i)) & ")",
                                conn, Nothing, valores)
                cmd.ExecuteNonQuery()
                Return CInt(cmd.LastInsertedId)
            End Using
        End Function


        ''' <summary>
        ''' Reads obj's row again with the query given (by its id, @p0) and forgets the related rows
        ''' and lists it had read, so that they are read again on their next use.
        ''' </summary>
        Public Shared Sub Releer(obj As Object, sql As String, id As Integer)
            Llenar(obj, sql, ClsVariablesSesion.Instancia.getConn, id)
            Dim t = obj.GetType
            While t IsNot Nothing AndAlso t IsNot GetType(Object)
                For Each f In t.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
                    ' The fields behind lazy properties; not those of auto-implemented properties (compiler generated), which hold what was given.
                    If f.Name.StartsWith("_") AndAlso Not f.FieldType.IsValueType AndAlso f.FieldType IsNot GetType(String) AndAlso
                       Not f.IsDefined(GetType(Runtime.CompilerServices.CompilerGeneratedAttribute), False) Then f.SetValue(obj, Nothing)
                Next
                t = t.BaseType
            End While
        End Sub
    End Class

End Namespace
