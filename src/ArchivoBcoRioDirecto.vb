''' <summary>
''' Holds one set of header and detail field values as plain strings, with no parsing, formatting or
''' validation. Every property starts empty except the header record type, which defaults to "10". A
''' single instance carries both groups side by side.
''' </summary>
Public Class ArchivoBcoRioDirecto

#Region "Cabecera"
    Public Property CabTipoRegistro As String = "10"
    Public Property CabCantidadRegistros As String = ""
    Public Property CabFechaPresentacion As String = ""
    Public Property CabImporteTotal As String = ""

#End Region

#Region "Detalle"
    Public Property DetTipoRegistro As String = ""
    Public Property DetServicio As String = ""
    Public Property DetPartida As String = ""
    Public Property DetCbu As String = ""
    Public Property DetFechaVencimiento As String = ""
    Public Property DetImporteDebito As String = ""
    Public Property DetIdentificacionDebito As String = ""
    Public Property DetNombreAdherente As String = ""
    Public Property DetFiller As String = ""
    Public Property DetReferenciaEmpresa As String = ""
#End Region
End Class
