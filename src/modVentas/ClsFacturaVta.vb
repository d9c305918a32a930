Imports MySql.Data.MySqlClient
Imports modEntities
Imports modFunciones

Namespace Global.modVentas

    ''' <summary>
    ''' Sales documents: the invoice (or credit note) being made, its lines and payments, and what
    ''' posting them takes (payments, taxes, the ledger). Writes go through the session's connection
    ''' and transaction and leave commit and rollback to the caller, unless a method says otherwise.
    ''' </summary>
    Public Class ClsFacturaVta
        Inherits ClsMain

        Private _Factura As factura
        ''' <summary>The document being made (a new empty invoice until one is set).</summary>
        Public Property Factura As factura
            Get
                If _Factura Is Nothing Then _Factura = New factura
                Return _Factura
            End Get
            Set(value As factura)
                _Factura = value
            End Set
        End Property

        Private _Prefactura As prefactura
        Public Property Prefactura As prefactura
            Get
                If _Prefactura Is Nothing Then _Prefactura = New prefactura
                Return _Prefactura
            End Get
            Set(value As prefactura)
                _Prefactura = value
            End Set
        End Property

        Private _FacturaLinea As factura_linea
        ''' <summary>The line being edited.</summary>
        Public Property FacturaLinea As factura_linea
            Get
                If _FacturaLinea Is Nothing Then _FacturaLinea = New factura_linea
                Return _FacturaLinea
            End Get
            Set(value As factura_linea)
                _FacturaLinea = value
            End Set
        End Property

        Private _Pago As pago
        ''' <summary>The payment being edited.</summary>
        Public Property Pago As pago
            Get
                If _Pago Is Nothing Then _Pago = New pago
                Return _Pago
            End Get
            Set(value As pago)
                _Pago = value
            End Set
        End Property

        Private _PromocionLinea As promocion_linea
        Public Property PromocionLinea As promocion_linea
            Get
                If _PromocionLinea Is Nothing Then _PromocionLinea = New promocion_linea
                Return _PromocionLinea
            End Get
            Set(value As promocion_linea)
                _PromocionLinea = value
            End Set
        End Property

        Private _FacturaDeNota As factura
        ''' <summary>The invoice a credit note is made from, as it was.</summary>
        Public Property FacturaDeNota As factura
            Get
                If _FacturaDeNota Is Nothing Then _FacturaDeNota = New factura
                Return _FacturaDeNota
            End Get
            Set(value As factura)
                _FacturaDeNota = value
            End Set
        End Property

        Private _FiscalLote As fiscal_lote
        ''' <summary>The lot of fiscal-printer tickets the invoice goes in.</summary>
        Public Property FiscalLote As fiscal_lote
            Get
                If _FiscalLote Is Nothing Then _FiscalLote = New fiscal_lote
                Return _FiscalLote
            End Get
            Set(value As fiscal_lote)
                _FiscalLote = value
            End Set
        End Property

        Private _lst_Producto_stk As List(Of producto_stk)
        ''' <summary>The stock units chosen for the document.</summary>
        Public Property lst_Producto_stk As List(Of producto_stk)
            Get
                If _lst_Producto_stk Is Nothing Then _lst_Producto_stk = New List(Of producto_stk)
                Return _lst_Producto_stk
            End Get
            Set(value As List(Of producto_stk))
                _lst_Producto_stk = value
            End Set
        End Property

        Private _lst_PromocionesSeleccionada As List(Of promocion_linea)
        Public Property lst_PromocionesSeleccionada As List(Of promocion_linea)
            Get
                If _lst_PromocionesSeleccionada Is Nothing Then _lst_PromocionesSeleccionada = New List(Of promocion_linea)
                Return _lst_PromocionesSeleccionada
            End Get
            Set(value As List(Of promocion_linea))
                _lst_PromocionesSeleccionada = value
            End Set
        End Property

        Private _lstNCAnticipos As List(Of factura)
        ''' <summary>The credit notes of advances the client has, to pay with.</summary>
        Public Property lstNCAnticipos As List(Of factura)
            Get
                If _lstNCAnticipos Is Nothing Then _lstNCAnticipos = New List(Of factura)
                Return _lstNCAnticipos
            End Get
            Set(value As List(Of factura))
                _lstNCAnticipos = value
            End Set
        End Property

        ''' <summary>The deposit (seña) service: the one the parameter SERVICIO SENA names.</summary>
        Public ReadOnly Property ServicioSenia As servicio
            Get
                Return ClsDatos.PorId(Of servicio)("servicio", CInt(Val(parametro.GetValor("SERVICIO SENA", "0", "Id del servicio con que se cobran las señas"))))
            End Get
        End Property

        ''' <summary>
        ''' Works out the document's VAT by rate from its lines (those not marked "D"); with
        ''' persistir, stores it in place of what it had.
        ''' </summary>
        Public Shared Sub RecalcularImpuestos(f As factura, Optional persistir As Boolean = False)
            f.lst_FacturaImpuesto = (From l In f.lst_FacturaLinea Where l.EstadoFila <> "D" AndAlso l.iva <> 0
                                     Group l By l.iva Into Group
                                     Select New factura_impuesto With {.factura_id = f.id, .descripcion = "IVA " & iva.ToString("0.##") & "%", .alicuota = iva,
                                                                       .base_imponible = Group.Sum(Function(x) x.v_Subtotal), .importe = Group.Sum(Function(x) x.vImporteIva)}).ToList
            If persistir Then
                Dim s = ClsVariablesSesion.Instancia
                ClsDatos.Ejecutar("DELETE FROM factura_impuesto WHERE factura_id = @p0", s.getConn, s.getTrn, f.id)
                For Each i In f.lst_FacturaImpuesto
                    i.factura_id = f.id
                    i.Insert(s.getConn, s.getTrn)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Stores the document's payments with their card, cheque or instalment data, tied to the
        ''' document and its process.
        ''' </summary>
        Public Sub PersistirPagos()
            For Each p As pago In Factura.lst_Pago
                p.factura_id = Factura.id
                p.Factura = Factura
                p.Insert(getConn, gettrn)
                Dim tipo = If(p.Forma_pago Is Nothing, "", p.Forma_pago.tipo.ToLower)
                If tipo.Contains("tarjeta") Then
                    p.PagoTarjeta.pago_id = p.id
                    p.PagoTarjeta.Insert(getConn, gettrn)
                ElseIf tipo.Contains("cheque") Then
                    With p.ChequeMovimiento
                        .Cheque.pago_id = p.id
                        .cheque_id = .Cheque.Insert(getConn, gettrn)
                        .pago_id = p.id
                        .Insert(getConn, gettrn)
                    End With
                ElseIf tipo.Contains("cta cte") AndAlso p.PagoCtaCte IsNot Nothing Then
                    p.PagoCtaCte.pago_id = p.id
                    p.PagoCtaCte.proceso_id = Factura.proceso_id
                    p.PagoCtaCte.Insert(getConn, gettrn)
                End If
            Next
        End Sub

    End Class

End Namespace
