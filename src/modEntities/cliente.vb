Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Un asociado: la entidad con sus datos de cliente (tabla cliente).</summary>
    Public Class cliente
        Inherits entidad

        Public Property entidad_id As Integer

        Private _lst_ClienteClienteCat As List(Of cliente_cliente_cat)
        ''' <summary>Las categorias del cliente, leidas al primer uso.</summary>
        Public Property lst_ClienteClienteCat As List(Of cliente_cliente_cat)
            Get
                If _lst_ClienteClienteCat Is Nothing Then
                    _lst_ClienteClienteCat = cliente_cliente_cat.FillListByClienteIds(New List(Of Integer) From {id}, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _lst_ClienteClienteCat
            End Get
            Set(value As List(Of cliente_cliente_cat))
                _lst_ClienteClienteCat = value
            End Set
        End Property

        ''' <summary>Los clientes con esos documentos.</summary>
        Public Shared Function FillListByClienteDnis(dnis As List(Of UInteger), conn As MySqlConnection) As List(Of cliente)
            If dnis.Count = 0 Then Return New List(Of cliente)
            Return ClsDatos.Lista(Of cliente)("SELECT e.*, c.entidad_id FROM cliente c JOIN entidad e ON e.id = c.entidad_id WHERE e.nro_documento IN (" &
                                              String.Join(", ", dnis.Select(Function(d, i) "@p" & i)) & ")", conn, dnis.Select(Function(d) CObj(d.ToString)).ToArray)
        End Function

        ''' <summary>Los clientes de esas entidades (el id de un cliente es el de su entidad).</summary>
        Public Shared Function FillListByClienteIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of cliente)
            If ids.Count = 0 Then Return New List(Of cliente)
            Return ClsDatos.Lista(Of cliente)("SELECT e.*, c.entidad_id FROM cliente c JOIN entidad e ON e.id = c.entidad_id WHERE c.entidad_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ")",
                                              conn, ids.Cast(Of Object).ToArray)
        End Function

        ' Issue 11: branch management.
        ''' <summary>La primera categoria del cliente (Nothing si no tiene).</summary>
        Public ReadOnly Property cliente_categoria As cliente_categoria
            Get
                Return lst_ClienteClienteCat.FirstOrDefault?.Cliente_categoria
            End Get
        End Property
    End Class

End Namespace
