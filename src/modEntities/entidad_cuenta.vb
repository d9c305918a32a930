Imports MySql.Data.MySqlClient

Namespace Global.modEntities

    ''' <summary>Una cuenta bancaria (CBU de 22 digitos) de una entidad.</summary>
    Public Class entidad_cuenta
        Public Property id As Integer
        Public Property entidad_id As Integer
        Public Property cbu As String = ""
        Public Property tipo As String = ""
        Public Property descripcion As String = ""
        Public Property cuit As String = ""

        ''' <summary>Los tres digitos del banco.</summary>
        Public ReadOnly Property v_cbuBanco As String
            Get
                Return If(cbu.Length >= 3, cbu.Substring(0, 3), "")
            End Get
        End Property

        ''' <summary>La cuenta con ese CBU; Nothing si no hay.</summary>
        Public Shared Function FillByCBU(cbu As String) As entidad_cuenta
            Return ClsDatos.Lista(Of entidad_cuenta)("SELECT * FROM entidad_cuenta WHERE cbu = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, cbu.Trim).FirstOrDefault
        End Function
    End Class

End Namespace
