Namespace Global.modEntities

    ''' <summary>
    ''' A point of sale: its number on the documents, branch and whether it is for conciliated
    ''' sales; its extras say what it prints (TIPO_FACTURA=E for electronic invoices, which get a CAE
    ''' from the tax authority; PTO_VTA_FISCAL, its number there; OBSERVACIONES=1; FE_WEBSERVICE=1).
    ''' </summary>
    Public Class pto_vta
        Public Property id As Integer
        Public Property nro As Integer
        Public Property nombre As String = ""
        Public Property sucursal_id As Integer
        Public Property conciliado As Boolean
        Public Property tipo_factura_id As Integer
        Public Property adicionales As String = ""
        Public Property EstadoFila As String = ""

        Public Function getAdicional(nombre As String) As String
            Return ClsDatos.LeerAdicional(adicionales, nombre)
        End Function

        ''' <summary>True if the extra has that value, alone or among others separated by commas.</summary>
        Public Function hasAdicional(nombre As String, valor As Object) As Boolean
            Return getAdicional(nombre).Split(","c).Any(Function(v) v.Trim = CStr(valor))
        End Function

        Public ReadOnly Property vObservaciones As Boolean
            Get
                Return getAdicional("OBSERVACIONES") = "1"
            End Get
        End Property

        ''' <summary>The e-invoices' PDF are kept from the authority's web service.</summary>
        Public ReadOnly Property v_FEWebService As Boolean
            Get
                Return getAdicional("FE_WEBSERVICE") = "1"
            End Get
        End Property

        Public ReadOnly Property vEsFiscal As Boolean
            Get
                Return hasAdicional("TIPO_FACTURA", "E") OrElse hasAdicional("TIPO_FACTURA", "F")
            End Get
        End Property

        ''' <summary>Its number at the tax authority (its own number where it names none).</summary>
        Public ReadOnly Property PtoVtaFiscal As String
            Get
                Dim n = getAdicional("PTO_VTA_FISCAL")
                Return If(n = "", CStr(nro), n)
            End Get
        End Property

        ''' <summary>El numero (de cuatro cifras) y el nombre: "0002 - MOSTRADOR".</summary>
        Public ReadOnly Property vDescripcionNro As String
            Get
                Return nro.ToString("0000") & " - " & nombre
            End Get
        End Property
    End Class

End Namespace
