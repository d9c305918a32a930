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

        Public Shared Sub Actualizar(obj As Object, tabla As String, conn As MySqlConnection, trn As MySqlTransaction)
            Dim cols = ColumnasDe(tabla, conn).Where(Function(c) c <> "id" AndAlso Propiedad(obj.GetType, c) IsNot Nothing).ToList
            Dim sql = "UPDATE " & tabla & " SET " & String.Join(", ", cols.Select(Function(c, i) c & " = @p" & i)) & " WHERE id = @p" & cols.Count
            Dim valores = cols.Select(Function(c) Valor(obj, c)).ToList
            valores.Add(Valor(obj, "id"))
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

    End Class

End Namespace
