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

        ''' <summary>Los subgrupos de proceso que distinguen a ciertas formas de pago.</summary>
        Public Enum TIPO_MEDIO_PAGO
            BCO_PATAGONIA_RECH_DEBITO = 1
        End Enum
    End Class

End Namespace
