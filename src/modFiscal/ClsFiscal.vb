Imports modEntities
Imports modFunciones

Namespace Global.modFiscal

    ''' <summary>Fiscal documents: electronic invoices through the tax authority, and lots of fiscal tickets.</summary>
    Public Class ClsFiscal

        Public ReadOnly Property oFiscalElectronica As New modVentas.ClsFacturaElectronica

        Private _FiscalLote As fiscal_lote
        Public Property FiscalLote As fiscal_lote
            Get
                If _FiscalLote Is Nothing Then _FiscalLote = New fiscal_lote
                Return _FiscalLote
            End Get
            Set(value As fiscal_lote)
                _FiscalLote = value
            End Set
        End Property

        ''' <summary>True when the point of sale can get CAEs; if not, oFiscalElectronica.Errmensaje says why.</summary>
        Public Function ControlarSiTieneFiscal(ptoVtaFiscal As String) As Boolean
            Return oFiscalElectronica.Disponible(ptoVtaFiscal)
        End Function

        ''' <summary>
        ''' Gets the document's CAE at its point of sale and returns its fiscal number ("0005-00000012");
        ''' where it is rejected, the number it had (and oFiscalElectronica.Errmensaje says why).
        ''' </summary>
        Public Function FacturaFiscal(f As factura) As String
            Dim pto = CInt(Val(f.Pto_vta.PtoVtaFiscal))
            Dim nro = oFiscalElectronica.Autorizar(f, pto)
            If nro = 0 Then Return f.nro_factura
            Return CerosAIzq(CStr(pto), 4, "0") & "-" & CerosAIzq(CStr(nro), 8, "0")
        End Function

        ''' <summary>Stores the lot of fiscal tickets, opened now.</summary>
        Public Sub PersistirLote(conn As MySql.Data.MySqlClient.MySqlConnection, trn As MySql.Data.MySqlClient.MySqlTransaction)
            If FiscalLote.fechahora = Date.MinValue Then FiscalLote.fechahora = ClsMain.FechaHora
            FiscalLote.InsertUpdate(conn, trn)
        End Sub

    End Class

End Namespace
