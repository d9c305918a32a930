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
        Public Property banco_id As Integer

        Private _banco As Global.modEntities.banco
        Public ReadOnly Property banco As Global.modEntities.banco
            Get
                If _banco Is Nothing Then
                    _banco = New Global.modEntities.banco
                    _banco.FillBybanco(banco_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _banco
            End Get
        End Property

        ''' <summary>Los tres digitos del banco.</summary>
        Public ReadOnly Property v_cbuBanco As String
            Get
                Return If(cbu.Length >= 3, cbu.Substring(0, 3), "")
            End Get
        End Property

        ''' <summary>Los cuatro digitos de la sucursal.</summary>
        Public ReadOnly Property v_cbuSucursal As String
            Get
                Return Mid(cbu, 4, 4)
            End Get
        End Property

        ''' <summary>Los trece digitos de la cuenta (del noveno al vigesimo primero).</summary>
        Public ReadOnly Property v_cbuCuenta As String
            Get
                Return Mid(cbu, 9, 13)
            End Get
        End Property

        ''' <summary>El numero de cuenta: los ultimos once digitos de v_cbuCuenta.</summary>
        Public ReadOnly Property v_cbuCuentaNro As String
            Get
                Return Right(v_cbuCuenta, 11)
            End Get
        End Property

        ''' <summary>El numero de cuenta del Banco Macro: los trece digitos de v_cbuCuenta.</summary>
        Public ReadOnly Property v_cbuNroCuentaMacro As String
            Get
                Return v_cbuCuenta
            End Get
        End Property

        ''' <summary>El tipo de cuenta en un digito: 3 cuenta corriente, 4 caja de ahorro.</summary>
        Public ReadOnly Property v_cbuTipoCuenta As String
            Get
                Return If(tipo = "CUENTA CORRIENTE" OrElse tipo = "CC", "3", "4")
            End Get
        End Property

        ''' <summary>El CBU entero, en 22 digitos, como lo pide el Banco Galicia.</summary>
        Public ReadOnly Property v_cbuGalicia As String
            Get
                Return Right(cbu.Trim.PadLeft(22, "0"c), 22)
            End Get
        End Property

        Public Shared Function FillListByEntidadIds(ids As List(Of Integer), conn As MySqlConnection) As List(Of entidad_cuenta)
            If ids.Count = 0 Then Return New List(Of entidad_cuenta)
            Return ClsDatos.Lista(Of entidad_cuenta)("SELECT * FROM entidad_cuenta WHERE entidad_id IN (" & String.Join(", ", ids.Select(Function(x, i) "@p" & i)) & ") ORDER BY id",
                                                     conn, ids.Cast(Of Object).ToArray)
        End Function

        ''' <summary>La cuenta con ese CBU; Nothing si no hay.</summary>
        Public Shared Function FillByCBU(cbu As String) As entidad_cuenta
            Return ClsDatos.Lista(Of entidad_cuenta)("SELECT * FROM entidad_cuenta WHERE cbu = @p0 ORDER BY id", ClsVariablesSesion.Instancia.getConn, cbu.Trim).FirstOrDefault
        End Function
        Public Property EstadoFila As String = ""

        Public Sub InsertUpdate(conn As MySqlConnection, trn As MySqlTransaction)
            If id = 0 Then
                id = ClsDatos.Insertar(Me, "entidad_cuenta", conn, trn)
            Else
                ClsDatos.Actualizar(Me, "entidad_cuenta", conn, trn)
            End If
            EstadoFila = ""
        End Sub

        Public Sub Delete(conn As MySqlConnection, trn As MySqlTransaction)
            ClsDatos.Borrar("entidad_cuenta", id, conn, trn)
        End Sub

    End Class

End Namespace
