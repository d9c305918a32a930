Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A branch (delivery address) of a client.</summary>
    Public Class cliente_sucursal
        Public Property id As Integer
        Public Property cliente_id As Integer
        Public Property nombre As String = ""
        Public Property domicilio As String = ""
        Public Property localidad_id As Integer
        Public Property zona_id As Integer
        Public Property punto As String = ""
        Public Property baja As Boolean
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "cliente_sucursal", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "cliente_sucursal", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            ' An id of 0 inserts and stores the new id; otherwise it updates the existing row.
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        ''' <summary>Retires the branch.</summary>
        Public Sub UpdateBaja(conn As MySqlConnection, trn As MySqlTransaction)
            ' The flag is set in memory too, so the object matches the row. Only the baja column
            ' is written; other edited fields are not saved here.
            baja = True
            ClsDatos.Ejecutar("UPDATE cliente_sucursal SET baja = 1 WHERE id = @p0", conn, trn, id)
        End Sub

        ''' <summary>The active branches in the zones listed ("1,4,7").</summary>
        Public Shared Function FillListByListaDeIdsZona(zonas As String) As List(Of cliente_sucursal)
            ' Each comma-separated piece goes through CInt, so zonas must hold at least one
            ' number; an empty string fails to convert. Example: "1,4,7" gives the values 1, 4 and
            ' 7.
            Dim ids = zonas.Split(","c).Select(Function(z) CObj(CInt(z))).ToList
            ' Uses the session connection rather than one passed in, and excludes retired
            ' branches. For "1,4,7" the SQL reads "zona_id IN (@p0, @p1, @p2)".
            Return ClsDatos.Lista(Of cliente_sucursal)("SELECT * FROM cliente_sucursal WHERE NOT baja AND zona_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                                       ClsVariablesSesion.Instancia.getConn, ids.ToArray)
        End Function

        Public Shared Function FillListByIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of cliente_sucursal)
            ' Returns an empty list for no ids, avoiding an empty "IN ()".
            If ids.Count = 0 Then Return New List(Of cliente_sucursal)
            Return ClsDatos.Lista(Of cliente_sucursal)("SELECT * FROM cliente_sucursal WHERE id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                                       conn, ids.Cast(Of Object).ToArray)
        End Function
    End Class

End Namespace
