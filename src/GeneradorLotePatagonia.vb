' Implements IGeneradorArchivoLote for Banco Patagonia with a fixed name, CBU use and a sequence
' limit of 9. The CBU and its bank are both looked up through the shared
' ClsConvenios.CuentaDebitoBcoPatagonia, and file names come from ClsMain.FechaHoy and a sequence
' number. Generar hands the writing to the ClsConvenios instance given to the constructor. Generar
' does not call ValidarFechaDebito itself, so the date is checked only if the caller does so
' first.
Imports modEntities

''' <summary>
''' Generador de archivos de cobro masivo para Banco Patagonia.
''' Delega en ClsConvenios la escritura del archivo.
''' </summary>
Public Class GeneradorLotePatagonia
    Implements IGeneradorArchivoLote

    ''' <summary>
    ''' Only Generar uses this instance; every other member calls shared members of ClsConvenios.
    ''' </summary>
    Private ReadOnly _cls As ClsConvenios

    Public Sub New(cls As ClsConvenios)
        _cls = cls
    End Sub
    ReadOnly Property NombreBanco As String Implements IGeneradorArchivoLote.NombreBanco
        Get
            Return "Banco Patagonia"
        End Get
    End Property

    ReadOnly Property UsaCBU As Boolean Implements IGeneradorArchivoLote.UsaCBU
        Get
            Return True
        End Get
    End Property

    Function Cbu(l As libro_diario) As String Implements IGeneradorArchivoLote.Cbu
        Dim cuentaDebito = ClsConvenios.CuentaDebitoBcoPatagonia(l)
        ' A record with no debit account yields "" rather than Nothing, so callers can test for an
        ' empty string.
        If cuentaDebito Is Nothing Then Return ""

        Return cuentaDebito.cbu
    End Function

    ''' <summary>
    ''' Devuelve el banco al que pertenece la cuenta del registro.
    ''' </summary>
    Function BancoCbu(l As libro_diario) As String Implements IGeneradorArchivoLote.BancoCbu
        Dim cuentaDebito = ClsConvenios.CuentaDebitoBcoPatagonia(l)
        If cuentaDebito Is Nothing Then Return ""

        Return cuentaDebito.v_cbuBanco
    End Function

    ReadOnly Property SecuenciaMaxima As Integer Implements IGeneradorArchivoLote.SecuenciaMaxima
        Get
            ' Reported limit for sequence numbers; NombreArchivo does not check nroSecuencia
            ' against it.
            Return 9
        End Get
    End Property

    Function NombreArchivo(nroSecuencia As Integer) As String Implements IGeneradorArchivoLote.NombreArchivo
        ' Uses the application's ClsMain.FechaHoy rather than the system clock, so names follow
        ' whatever date that returns.
        Return ClsConvenios.NombreArchivoBcoPatagonia(ClsMain.FechaHoy, nroSecuencia)
    End Function

    Function ValidarFechaDebito(fecha As Date, ByRef mensaje As String) As Boolean Implements IGeneradorArchivoLote.ValidarFechaDebito
        ' The weekend check runs first, so a past Saturday gets the weekend message rather than
        ' the past-date one.
        If fecha.DayOfWeek = DayOfWeek.Saturday OrElse fecha.DayOfWeek = DayOfWeek.Sunday Then
            mensaje = "Seleccione un dia distinto a Sabado y Domingo"
            Return False
        End If
        ' Both sides are reduced to .Date, so today at any hour passes and only earlier days fail.
        If fecha.Date < ClsMain.FechaHoy.Date Then
            mensaje = "La fecha de debito no puede ser anterior a hoy"
            Return False
        End If

        ' Clears the ByRef message on success, so text from an earlier failed call does not linger
        ' in the caller's variable.
        mensaje = ""

        Return True
    End Function

    ''' <summary>
    ''' Escribe el archivo de cobro masivo de Patagonia delegando en ClsConvenios.
    ''' </summary>
    Function Generar(lstRegistros As List(Of libro_diario), fechaDebito As Date, rutaArchivo As String,
                     Optional fechasPorRegistro As Dictionary(Of libro_diario, Date) = Nothing) As ResultadoArchivoLote _
        Implements IGeneradorArchivoLote.Generar
        ' The optional per-record dates are passed through unchanged, including Nothing when the
        ' caller gives none.
        Return _cls.EscribirArchivoBcoPatagonia(lstRegistros, fechaDebito, rutaArchivo, fechasPorRegistro)
    End Function

End Class
