Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>A product a client does not tolerate.</summary>
    Public Class cliente_intolerancias
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property producto_id As Integer
        Public Property EstadoFila As String = ""

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "cliente_intolerancias", conn, trn)
            Return id
        End Function

        Public Sub Update(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Actualizar(Me, "cliente_intolerancias", conn, trn)
        End Sub

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            ' An id of 0 means the row is not stored yet. Insert then sets id, so a second call
            ' updates that same row.
            If id = 0 Then Insert(conn, trn) Else Update(conn, trn)
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ' Skips rows that were never inserted; their id is still 0.
            If id <> 0 Then ClsDatos.Borrar("cliente_intolerancias", id, conn, trn)
        End Sub

        Public ReadOnly Property Producto As producto
            Get
                ' Not cached: each read fetches the product again. v_elemento and vProducto both
                ' go through here, so every read of either property runs a lookup.
                Return ClsDatos.PorId(Of producto)("producto", producto_id)
            End Get
        End Property

        ''' <summary>El producto que no tolera (el id como lo muestra la grilla).</summary>
        Public ReadOnly Property cliente_intolerancia_producto_id As Integer
            Get
                ' Same value as producto_id, exposed read-only under this name.
                Return producto_id
            End Get
        End Property

        ''' <summary>Lo que no tolera, por su nombre.</summary>
        Public ReadOnly Property v_elemento As String
            Get
                Return Producto.descripcion
            End Get
        End Property

        Public ReadOnly Property vProducto As String
            Get
                ' Returns the same text as v_elemento.
                Return Producto.descripcion
            End Get
        End Property
    End Class

End Namespace
