Imports System.Reflection
Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>
    ''' Lectura comun de las entidades: corre una consulta con los valores como parametros
    ''' (@p0, @p1, ...) y copia cada columna en la propiedad publica del mismo nombre.
    ''' </summary>
    Public Class ClsDatos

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

        Private Shared Sub Copiar(dr As MySqlDataReader, obj As Object)
            For i As Integer = 0 To dr.FieldCount - 1
                Dim prop = obj.GetType.GetProperty(dr.GetName(i), BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase Or BindingFlags.DeclaredOnly)
                If prop Is Nothing Then prop = obj.GetType.GetProperty(dr.GetName(i), BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                If prop Is Nothing OrElse Not prop.CanWrite OrElse dr.IsDBNull(i) Then Continue For
                Dim tipo = If(Nullable.GetUnderlyingType(prop.PropertyType), prop.PropertyType)
                prop.SetValue(obj, If(tipo Is GetType(Object), dr.GetValue(i), Convert.ChangeType(dr.GetValue(i), tipo)))
            Next
        End Sub

    End Class

End Namespace
