' Builds an in-memory list of rendition rows from the database. CargarTablaMigracion runs one
' query over invoices, payments, card records and client cards, and turns each result row into an
' ArchivoRespBco. For each row it also loads the invoice and the paying entity through their Fill
' methods. ArchivoRespBco keeps the copied values and exposes read-only shortcuts (name, document,
' seller, phone, agreement) that read from that loaded invoice and entity, so those objects must
' be filled before the shortcuts are read.
Imports modEntities

''' <summary>
''' clase para el manejo de las rendiciones
''' </summary>
Partial Class ClsRendiciones
    Inherits ClsMain

    ''' <summary>
    ''' Completa la tabla de migracion
    ''' </summary>
    Sub CargarTablaMigracion()
        ' Replaced on every call, so rows from an earlier load are discarded rather than appended
        ' to.
        lstArchivoRespBco = New List(Of ArchivoRespBco)

        Using p_Comando As New MySql.Data.MySqlClient.MySqlCommand
            ' Keeps only card records whose amount times Dato Opcional 2 equals the payment
            ' amount; for example, Importe 500 with Dato Opcional 2 of 3 matches a payment of
            ' 1500. The card record is matched through the client card folio, falling back to the
            ' invoice's ticket_proforma when no client card matches the document number, and only
            ' invoices whose anulado is NULL are kept.
            p_Comando.CommandText = "SELECT v.DatoOpcional as 'Dato Opcional',v.DatoOpcional2 as 'Dato Opcional 2',f.id as 'ID User',v.NroTarjeta as 'Nro Tarjeta',v.Importe, v.Aplicado as Aplicado,Observaciones  " &
                " FROM factura f JOIN pago pg ON pg.factura_id = f.id JOIN forma_pago fp ON fp.id = pg.forma_pago_id JOIN pago_ctacte pc ON pc.pago_id = pg.id JOIN entidad e on e.id = f.entidad_id" &
                " LEFT JOIN tarjetaclientes t ON t.DNI = e.nro_documento left join tarjetavisa v on v.IDUSER = IFNULL(t.Folio,f.ticket_proforma) WHERE pg.forma_pago_id IN (10,11,20,21,22,24,23) " &
                " AND v.Importe * v.DatoOpcional2 = pg.importe AND f.id <> 13193 AND ISNULL(f.anulado)"
            p_Comando.Connection = ClsVariablesSesion.Instancia.getConn

            Dim dta = New MySql.Data.MySqlClient.MySqlDataAdapter(p_Comando)
            Dim dt As New DataTable
            ' Fill opens the session connection if it is closed and leaves it in the state it
            ' found it.
            dta.Fill(dt)
            ' Row numbers start at 1 and follow query order, one per result row.
            Dim vsecuencia As Integer = 1
            If dt.Rows.Count > 0 Then
                For Each PropFila As DataRow In dt.Rows
                    Dim ArchR As New ArchivoRespBco
                    With ArchR
                        Dim vFactu As New factura()
                        .FechaRendicion = ClsMain.FechaHoy
                        .NroFila = vsecuencia

                        ' Null columns fall back to 0 or an empty string, so every copied property
                        ' ends up with a value.
                        If PropFila.Item("Dato Opcional") IsNot DBNull.Value Then
                            .Opcional1 = PropFila.Item("Dato Opcional")
                        Else
                            .Opcional1 = 0
                        End If

                        If PropFila.Item("Dato Opcional 2") IsNot DBNull.Value Then
                            .Opcional2 = PropFila.Item("Dato Opcional 2")
                        Else
                            .Opcional2 = 0
                        End If

                        ' Stored as text, then converted back with CInt to load the invoice.
                        .FacturaId = CStr(PropFila.Item("ID User"))

                        ' Each row triggers its own invoice load, plus an entity load below, so a
                        ' large result means many extra queries.
                        vFactu.FillByfactura(CInt(.FacturaId), ClsVariablesSesion.Instancia.getConn)
                        .Factura = vFactu
                        ' Takes the agreement account from the first payment's payment method;
                        ' First throws if the loaded invoice has no payments.
                        .CuentaConvenio = vFactu.lst_Pago.First.Forma_pago.cuenta_id

                        If PropFila.Item("Nro Tarjeta") IsNot DBNull.Value Then
                            .NroTarjeta = PropFila.Item("Nro Tarjeta")
                        Else
                            .NroTarjeta = ""
                        End If

                        If PropFila.Item("Importe") IsNot DBNull.Value Then
                            .Importe = PropFila.Item("Importe")
                        Else
                            .Importe = 0
                        End If

                        If PropFila.Item("Observaciones") IsNot DBNull.Value Then
                            .DescripcionConfirmacion = PropFila.Item("Observaciones")
                        Else
                            .DescripcionConfirmacion = ""
                        End If

                        If PropFila.Item("Aplicado") IsNot DBNull.Value Then
                            ' Only the exact text Yes maps to SI and any other value gives NO,
                            ' while a null gives an empty string instead of the class default NO.
                            .Confirmado = IIf(PropFila.Item("Aplicado") = "Yes", "SI", "NO")
                        Else
                            .Confirmado = ""
                        End If
                        ' Reading Entidad creates an empty entity on first access, which is then
                        ' filled from the invoice's entidad_id.
                        .Entidad.FillByEntidad(vFactu.entidad_id, ClsVariablesSesion.Instancia.getConn)


                    End With
                    lstArchivoRespBco.Add(ArchR)

                    vsecuencia += 1
                Next
            End If
        End Using


    End Sub


End Class

''' <summary>
''' Holds one rendition row: plain values copied from the query plus the loaded invoice and paying
''' entity, from which the v-prefixed read-only properties derive.
''' </summary>
Friend Class ArchivoRespBco


    Public Property CuentaConvenio As String = ""

    Public Property CuentaCredito As String = ""

    Public Property NombreArchivo As String
    Public Property DescripcionConvenio As String = ""

    Public Property Cbu As String = ""

    Public Property CodigoConfirmacion As String = ""

#Region "    > DATOS de la Confirmacion "
    Public Property DescripcionConfirmacion As String = ""
    Public Property Confirmado As String = "NO"
#End Region
    Public Property FechaRendicion As DateTime = Nothing

    Public Property ErrorEntidad As String = ""
    Public Property ErrorPresentacion As String = ""

    ''' <summary>
    ''' Kept as text, although the loader assigns it an integer sequence.
    ''' </summary>
    Public Property NroFila As String = ""
    Public Property Opcional1 As String = ""
    Public Property Opcional2 As String = ""
    Public Property FacturaId As String = ""
    Public Property NroTarjeta As String = ""
    Public Property NroTarjetaNuevo As String = ""
    Public Property Importe As Decimal = 0
    Public Property EsUnaReversion As Boolean
    ''' <summary>
    ''' AyN de la persona que paga
    ''' </summary>
    Public ReadOnly Property vAyN As String
        Get
            Return Me.Entidad.AyN
        End Get
    End Property
    ''' <summary>
    ''' Vendedor
    ''' </summary>
    Public ReadOnly Property vVendedor As String
        Get
            Return Me.Factura.UsuarioNombre
        End Get
    End Property

    ''' <summary>
    ''' Numero de documento
    ''' </summary>
    Public ReadOnly Property vNDoc As String
        Get
            Return Me.Entidad.nro_documento
        End Get
    End Property

    ''' <summary>
    ''' CUIT
    ''' </summary>
    Public ReadOnly Property vCuit As String
        Get
            Return Me.Entidad.cuil
        End Get
    End Property

    ''' <summary>
    ''' Telefono del cliente 
    ''' </summary>
    Public ReadOnly Property vTelefono As String
        Get
            Return Me.Entidad.v_telefonosLinea
        End Get
    End Property

    ''' <summary>
    ''' Descripcion del convenio 
    ''' </summary>
    Public ReadOnly Property v_Convenio As String
        Get
            ' Each read queries the cuenta table again; with no agreement account the result is an
            ' empty string.
            Dim l_convenio As New cuenta
            If Me.CuentaConvenio <> "" Then
                l_convenio.FillBycuenta(Me.CuentaConvenio, ClsVariablesSesion.Instancia.getConn)
                Return l_convenio.descripcion
            End If
            Return ""
        End Get
    End Property

    Private _Entidad As entidad
    Public Property Entidad As entidad
        Get
            ' Created lazily so callers and the derived properties never get Nothing; the empty
            ' entity stays until it is filled or replaced.
            If _Entidad Is Nothing Then _Entidad = New modEntities.entidad
            Return _Entidad
        End Get
        Set(ByVal value As entidad)
            _Entidad = value
        End Set
    End Property

    Private _Factura As factura
    Public Property Factura As factura
        Get
            ' Same lazy creation as Entidad; an unset invoice yields an empty factura.
            If _Factura Is Nothing Then _Factura = New modEntities.factura
            Return _Factura
        End Get
        Set(ByVal value As factura)
            _Factura = value
        End Set
    End Property
End Class
