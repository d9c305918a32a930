Imports MySql.Data.MySqlClient

Namespace Global.modEntities.Movil

    ''' <summary>Un cliente en la base de la aplicacion movil (id = el del cliente en la base principal).</summary>
    Public Class cliente
        Public Property id As Integer
        Public Property categoria As String = ""
        Public Property categoria_id As Integer
        Public Property domicilio As String = ""
        Public Property localidad As String = ""
        Public Property provincia As String = ""
        Public Property nro_documento As String = ""
        Public Property cuil As String = ""
        Public Property nombre As String = ""
        Public Property apellido As String = ""
        Public Property telefono As String = ""
        ''' <summary>La fecha en que se exporto por ultima vez.</summary>
        Public Property actualizacion As DateTime

        ''' <summary>La ultima exportacion de clientes; Nothing si no hubo.</summary>
        Public Shared ReadOnly Property UltimaActualizacion As DateTime
            Get
                Dim f = ClsDatos.Escalar("SELECT MAX(actualizacion) FROM cliente", BL.ClsVariablesSesion.Instancia.getConn)
                Return If(IsDBNull(f), Nothing, CDate(f))
            End Get
        End Property

        ''' <summary>Lo agrega, o lo reemplaza si ya esta.</summary>
        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Comando("INSERT INTO cliente (id, categoria, categoria_id, domicilio, localidad, provincia, nro_documento, cuil, nombre, apellido, telefono, actualizacion)" &
                             " VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11) ON DUPLICATE KEY UPDATE categoria = @p1, categoria_id = @p2," &
                             " domicilio = @p3, localidad = @p4, provincia = @p5, nro_documento = @p6, cuil = @p7, nombre = @p8, apellido = @p9, telefono = @p10, actualizacion = @p11",
                             conn, trn, {id, categoria, categoria_id, domicilio, localidad, provincia, nro_documento, cuil, nombre, apellido, telefono, actualizacion}).ExecuteNonQuery()
        End Sub
    End Class

End Namespace
