''' <summary>
''' Extends ArchivoBanco with string properties for a header group and a detail group, each
''' defaulting to an empty string. The class does no conversion, padding or checking, so dates,
''' amounts and codes stay as text, and any layout rules live in the code that sets or reads these
''' values. Filler and unused slots are ordinary properties, so they can be set like any other
''' field. The header total and the detail amounts are independent properties, and nothing here adds
''' the details into the header. One instance carries both groups at once.
''' </summary>
Public Class ArchivoMacro
    Inherits ArchivoBanco

#Region "Cabecera"
    Public Property CabFiller1 As String = ""
    Public Property CabNroConvenio As String = ""
    Public Property CabNroServicio As String = ""
    Public Property CabNroEmpresaSueldo As String = ""
    Public Property CabFechaGeneracion As String = ""
    Public Property CabImporteTotalMov As String = ""
    Public Property CabMonedaEmpresa As String = ""
    Public Property CabTipoMovimientoArchivo As String = ""
    Public Property CabInformacionMonetaria As String = ""
    Public Property CabSinUso As String = ""
    Public Property CabFiller2 As String = ""
#End Region

#Region "Detalle"
    Public Property DetFiller1 As String = ""
    Public Property DetNroConvenio As String = ""
    Public Property DetNroServicio As String = ""
    Public Property DetNroEmpresaSuledo As String = ""

    Public Property DetCodigoBancoAdherente As String = ""
    Public Property DetCodigoSucursalCuenta As String = ""
    Public Property DetTipoCuenta As String = ""
    Public Property DetCuentaBancariaAdherente As String = ""

    Public Property DetIdentificacionActualAdherente_DNICUIT As String = ""
    Public Property DetIdentificacionDebito_FACTURAID As String = ""
    Public Property DetUsoMovimiento As String = ""
    Public Property DetCodigoMotivoRechazo As String = ""
    Public Property DetFechaVencimiento As String = ""
    Public Property DetMonedaDebito As String = ""
    Public Property DetImporteDebitar As String = ""
    Public Property DetFechaReintento As String = ""
    Public Property DetImporteDebitado As String = ""
    Public Property DetNuevaSucBancaria As String = ""
    Public Property DetTipoCuentaCobis As String = ""
    Public Property DetNuevaCuentaBancariaCobis As String = ""

    Public Property DetNuevaIdentificacionAdherenteCobis As String = ""
    Public Property DetDatosRetorno As String = ""
    Public Property DetSinUso As String = ""
    Public Property DetFiller2 As String = ""

#End Region


End Class
