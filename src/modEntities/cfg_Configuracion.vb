Namespace Global.modEntities

    ''' <summary>Parametros de configuracion con nombre propio, leidos de la tabla parametro.</summary>
    Public Class cfg_Configuracion

        ''' <summary>
        ''' Each property calls parametro.GetValor on every read, passing the parameter name, a
        ''' value and a description text; this class keeps no copy, so a changed parameter shows on
        ''' the next read.
        ''' </summary>
        Public Shared ReadOnly Property Param_NUMERO_COMERCIO_TARJETA_CREDITO_NBCH As String
            Get
                ' Returned as String rather than a number so leading zeros survive, for example
                ' "0000000000" keeps all ten characters.
                Return parametro.GetValor("NUMERO_COMERCIO_TARJETA_CREDITO_NBCH", "0000000000", "NUMERO DE COMERCIO DE LA TARJETA DE CREDITO TUYA DEL NBCH")
            End Get
        End Property

        Public Shared ReadOnly Property Param_CTA_CREDITO_TARJETA_TUYA_NBCH As Integer
            Get
                ' CInt converts the stored text; text that is not a whole number raises
                ' InvalidCastException, and a value beyond Integer's range raises
                ' OverflowException.
                Return CInt(parametro.GetValor("CTA_CREDITO_TARJETA_TUYA_NBCH", "11210032", "CUENTA CREDITO DONDE SE DEPOSITAN LAS RENDICIONES DE LA TARJETA TUYA DEL NBCH"))
            End Get
        End Property

        Public Shared ReadOnly Property Param_CTA_CREDITO_CABAL As Integer
            Get
                ' Same conversion rule as the other account parameters: the stored text must be a
                ' whole number within Integer's range.
                Return CInt(parametro.GetValor("CTA_CREDITO_CABAL", "11210033", "CUENTA CREDITO DONDE SE DEPOSITAN LAS RENDICIONES DE CABAL"))
            End Get
        End Property

        Public Shared ReadOnly Property Param_NRO_COMERCIO_CONVENIO As String
            Get
                Return parametro.GetValor("NRO_COMERCIO_CONVENIO", "0000000", "NUMERO DE COMERCIO DEL CONVENIO CABAL")
            End Get
        End Property

        Public Shared ReadOnly Property Param_CODIGO_SERVICIO_DD_NBCH As String
            Get
                Return parametro.GetValor("CODIGO_SERVICIO_DD_NBCH", "0000", "CODIGO DE SERVICIO DEL DEBITO DIRECTO DEL NBCH")
            End Get
        End Property

        Public Shared ReadOnly Property Param_CTA_CREDITO_COMPANIA_FINANCIERA As Integer
            Get
                ' Same CInt conversion, so a non-numeric value fails here on read rather than
                ' later where the account is used.
                Return CInt(parametro.GetValor("CTA_CREDITO_COMPANIA_FINANCIERA", "11210030", "CUENTA CREDITO DONDE SE DEPOSITAN LAS RENDICIONES DE LA COMPANIA FINANCIERA"))
            End Get
        End Property

        Public Shared ReadOnly Property Param_CTA_CREDITO_BANCO_COLUMBIA As Integer
            Get
                Return CInt(parametro.GetValor("CTA_CREDITO_BANCO_COLUMBIA", "11210031", "CUENTA CREDITO DONDE SE DEPOSITAN LAS RENDICIONES DEL BANCO COLUMBIA"))
            End Get
        End Property

        Public Shared ReadOnly Property Param_DENOMINACION_COMERCIO_TARJETA_CREDITO_NBCH As String
            Get
                ' An empty string is what is passed in, so callers should be ready for an empty
                ' denomination.
                Return parametro.GetValor("DENOMINACION_COMERCIO_TARJETA_CREDITO_NBCH", "", "DENOMINACION DEL COMERCIO EN EL ARCHIVO DE LA TARJETA DE CREDITO TUYA DEL NBCH")
            End Get
        End Property

        Public Shared ReadOnly Property Param_CODIGO_BANCO_CBU_BANCO_COLUMBIA As String
            Get
                ' Kept as String so a code with leading zeros keeps its three characters.
                Return parametro.GetValor("CODIGO_BANCO_CBU_BANCO_COLUMBIA", "389", "CODIGO DE BANCO (TRES DIGITOS DEL CBU) DEL BANCO COLUMBIA")
            End Get
        End Property

        Public Shared ReadOnly Property Param_SOLO_CBU_BANCO_COLUMBIA As Boolean
            Get
                ' True only when the stored text is exactly "1"; "0", "", " 1" or "true" all give
                ' False.
                Return parametro.GetValor("SOLO_CBU_BANCO_COLUMBIA", "1", "EL DEBITO DIRECTO DEL BANCO COLUMBIA SOLO A CUENTAS DEL BANCO (1) O A CUALQUIER CBU (0)") = "1"
            End Get
        End Property

        Public Shared ReadOnly Property Param_CONCEPTO_DEBITO_DIRECTO_BANCO_COLUMBIA As String
            Get
                Return parametro.GetValor("CONCEPTO_DEBITO_DIRECTO_BANCO_COLUMBIA", "CUOTA", "CONCEPTO DEL DEBITO DIRECTO DEL BANCO COLUMBIA")
            End Get
        End Property

        Public Shared ReadOnly Property Param_INDICAR_MOTIVO_DEVOLUCION_NOTA_DE_CREDITO As Boolean
            Get
                ' Same exact "1" comparison: any other stored text turns the option off.
                Return parametro.GetValor("INDICAR_MOTIVO_DEVOLUCION_NOTA_DE_CREDITO", "0", "PEDIR EL MOTIVO DE LA DEVOLUCION DE CADA PRODUCTO EN LAS NOTAS DE CREDITO (1) O NO (0)") = "1"
            End Get
        End Property

        ''' <summary>Las categorias de cliente (ids separados por coma) que se ofrecen al generar un archivo; vacio, sin filtro.</summary>
        Public Shared ReadOnly Property Param_CAT_CLIENTE_IDS_GENERACION_ARCHIVO_BANCO As String
            Get
                ' Returned unparsed, so "3,7" comes back as that text and the caller must split
                ' and convert the ids itself.
                Return parametro.GetValor("CAT_CLIENTE_IDS_GENERACION_ARCHIVO_BANCO", "", "IDS DE CATEGORIAS DE CLIENTE (SEPARADOS POR COMA) PARA FILTRAR LA GENERACION DEL ARCHIVO DEL BANCO")
            End Get
        End Property

        Public Shared ReadOnly Property Param_UTILIZA_NUEVO_DISEÑO_CABAL As Boolean
            Get
                ' True only for exactly "1", so a blank or any other value turns the new layout
                ' off.
                Return parametro.GetValor("UTILIZA_NUEVO_DISEÑO_CABAL", "1", "EL ARCHIVO DE CABAL CON EL DISEÑO NUEVO (1) O COMO LAS DEMAS TARJETAS DE CREDITO (0)") = "1"
            End Get
        End Property
    End Class

End Namespace
