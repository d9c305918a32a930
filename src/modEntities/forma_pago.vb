Namespace Global.modEntities

    ''' <summary>
    ''' Una forma de pago. La de un convenio de debito lleva el id de su cuenta contable
    ''' (cuenta_id), que es el numero con que se la identifica en las rendiciones.
    ''' </summary>
    Public Class forma_pago
        Public Property id As Integer
        Public Property nombre As String = ""
        Public Property tipo As String = ""
        Public Property cuenta_id As Integer
        Public Property moneda_id As Integer
        Public Property proceso_subgrupo_id As Integer
        ''' <summary>Datos adicionales, como "nombre=valor" por linea (FORMATO_BANCO, GENERA_ARCHIVO_POR_LOTES...).</summary>
        Public Property adicionales As String = ""

        ''' <summary>El valor del dato adicional; vacio si no lo tiene.</summary>
        Public Function getAdicional(nombre As String) As String
            For Each linea In If(adicionales, "").Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Reverse
                If linea.StartsWith(nombre & "=") Then Return linea.Substring(nombre.Length + 1)
            Next
            Return ""
        End Function

        ''' <summary>True si el dato adicional tiene ese valor, solo o entre otros separados por comas.</summary>
        Public Function hasAdicional(nombre As String, valor As Object) As Boolean
            Return getAdicional(nombre).Split(","c).Any(Function(v) v.Trim = CStr(valor))
        End Function

        ''' <summary>Los subgrupos de proceso que distinguen a ciertas formas de pago.</summary>
        Public Enum TIPO_MEDIO_PAGO
            BCO_PATAGONIA_RECH_DEBITO = 1
        End Enum

        ' Vendedores y proveedores
        ''' <summary>A quien se aplica: CLIENTE, PROVEEDOR o los dos.</summary>
        Public Property aplicable As String = ""

        Private _Cuenta As cuenta
        Public ReadOnly Property Cuenta As cuenta
            Get
                If _Cuenta Is Nothing Then
                    _Cuenta = New cuenta
                    _Cuenta.FillBycuenta(cuenta_id, ClsVariablesSesion.Instancia.getConn)
                End If
                Return _Cuenta
            End Get
        End Property
        ''' <summary>Ticked in a list of payment methods to choose from.</summary>
        Public Property v_Seleccionada As Boolean

        ''' <summary>The currency it is paid in (pesos where it names none).</summary>
        Public ReadOnly Property Moneda As moneda
            Get
                Dim m = ClsEnumerados.Instancia.lst_Moneda.Find(Function(x) x.id = moneda_id)
                Return If(m, ClsEnumerados.Instancia.lst_Moneda.Find(Function(x) x.id = 1))
            End Get
        End Property


        ''' <summary>El orden en que se ofrece.</summary>
        Public Property orden As Integer
        ''' <summary>"SI" si sus operaciones son conciliadas, "NO" si no lo son; vacío, las dos.</summary>
        Public Property operacion_conciliada As String = ""

        Private _lst_forma_pago_sucursal As List(Of forma_pago_sucursal)
        ''' <summary>Las sucursales donde se acepta.</summary>
        Public ReadOnly Property lst_forma_pago_sucursal As List(Of forma_pago_sucursal)
            Get
                If _lst_forma_pago_sucursal Is Nothing Then _lst_forma_pago_sucursal = ClsDatos.PorColumna(Of forma_pago_sucursal)("forma_pago_sucursal", "forma_pago_id", id)
                Return _lst_forma_pago_sucursal
            End Get
        End Property
    End Class

End Namespace
