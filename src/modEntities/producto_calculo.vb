Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>El importe de un componente del precio de un producto, por empresa.</summary>
    Public Class producto_calculo
        Public Property id As Integer
        Public Property producto_id As Integer
        Public Property tipo_producto_calculo_id As Integer
        Public Property empresa_id As Integer
        Public Property moneda_id As Integer = 1
        Public Property importe As Decimal
        Public Property fechahora As DateTime
        ''' <summary>"N" nuevo, "U" modificado, "D" a borrar (no es columna).</summary>
        Public Property EstadoFila As String = ""

        Public ReadOnly Property Tipo_producto_calculo As tipo_producto_calculo
            Get
                Return If(ClsEnumerados.Instancia.lstTipoProductoCalculo.Find(Function(t) t.id = tipo_producto_calculo_id), New tipo_producto_calculo)
            End Get
        End Property

        Public Function Clone() As producto_calculo
            Return CType(MemberwiseClone(), producto_calculo)
        End Function

        Public Function Insert(conn As MySqlConnection, trn As MySqlTransaction) As Integer
            id = ClsDatos.Insertar(Me, "producto_calculo", conn, trn)
            Return id
        End Function

        ''' <summary>Borra el componente del producto en la empresa (el de este tipo).</summary>
        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Comando("DELETE FROM producto_calculo WHERE producto_id = @p0 AND tipo_producto_calculo_id = @p1 AND empresa_id = @p2", conn, trn,
                             {producto_id, tipo_producto_calculo_id, empresa_id}).ExecuteNonQuery()
        End Sub

        ''' <summary>Los componentes de esos productos; con empresa_id, solo los de esa empresa.</summary>
        Public Shared Function FillListByProductoIds(ids As List(Of Integer), Optional conn As MySqlConnection = Nothing, Optional empresa_id As Integer = 0) As List(Of producto_calculo)
            If ids.Count = 0 Then Return New List(Of producto_calculo)
            Dim valores = ids.Cast(Of Object).ToList
            valores.Add(empresa_id)
            Return ClsDatos.Lista(Of producto_calculo)("SELECT * FROM producto_calculo WHERE producto_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) &
                                                       ") AND (@p" & ids.Count & " = 0 OR empresa_id = @p" & ids.Count & ") ORDER BY producto_id, id",
                                                       If(conn, ClsVariablesSesion.Instancia.getConn), valores.ToArray)
        End Function

        ''' <summary>Los componentes del producto en la empresa de la sesion; con tipo, solo los de ese tipo.</summary>
        Public Shared Function FillListByProductoEmpresaSesion(producto_id As Integer, conn As MySqlConnection, tipo_producto_calculo_id As Integer) As List(Of producto_calculo)
            Return ClsDatos.Lista(Of producto_calculo)("SELECT * FROM producto_calculo WHERE producto_id = @p0 AND empresa_id = @p1 AND (@p2 = 0 OR tipo_producto_calculo_id = @p2) ORDER BY id",
                                                       conn, producto_id, ClsVariablesSesion.Instancia.Empresa.id, tipo_producto_calculo_id)
        End Function
    End Class

End Namespace
