''' <summary>
''' Holds header, detail and footer field values as strings, each defaulting to empty, with no logic
''' of its own. The footer count and total properties are not derived from the detail values here,
''' so any agreement between them depends on the code that fills an instance. It is the only one of
''' these three classes with a footer group.
''' </summary>
Public Class ArchivoNaranja

#Region "Cabecera"

    Public Property CabTipoRegistro As String = ""
    Public Property CabNroComercio As String = ""
    Public Property CabSinUso As String = ""
    Public Property CabFechaPresentacion As String = ""

#End Region

#Region "Detalle"
    Public Property DetTipoRegistro As String = ""
    Public Property DetNroTarjeta As String = ""
    Public Property DetImporte As String = ""
    Public Property DetFecahAlta As String = ""
    Public Property DetNroDebitoFACTURAID As String = ""
    Public Property DetFechaVencimiento As String = ""
    Public Property DetNroCuota As String = ""
    Public Property DetNroFactura As String = ""
    Public Property DetAnoCuota As String = ""
    Public Property DetDatosAdicionalesFACTURAID As String = ""
    Public Property DetSinUso As String = ""
#End Region

#Region "Pie"
    Public Property PieTipoRegistro As String = ""
    Public Property PieCantidadRegistros As String = ""
    Public Property PieMontoTotal As String = ""
    Public Property PieSinUso1 As String = ""
    Public Property PieSinUso2 As String = ""
#End Region

End Class
