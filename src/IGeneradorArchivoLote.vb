''' <summary>Contrato para los generadores de archivo de lote con cuenta origen. Cada
''' banco tiene una implementación.</summary>
Public Interface IGeneradorArchivoLote

    ''' <summary>Nombre display del banco.</summary>
    ReadOnly Property NombreBanco As String

    ''' <summary>true si el banco exige CBU; false si admite cuenta + documento.</summary>
    ReadOnly Property UsaCBU As Boolean

    ''' <summary>Vacío en caso de cobro.</summary>
    Function BancoCbu(l As modEntities.libro_diario) As String

    ''' <summary>En caso de pago, siempre llena. En caso de cobro, vacía.</summary>
    Function Cbu(l As modEntities.libro_diario) As String

    ''' <summary>Máximo de archivos que el banco admite dentro del mismo día.
    ''' Sirve para generar el nombre del archivo.</summary>
    ReadOnly Property SecuenciaMaxima As Integer

    ''' <summary>Genera el nombre del archivo que se va a crear.</summary>
    Function NombreArchivo(nroSecuencia As Integer) As String

    ''' <summary>Valida que la fecha de debito sea habil para el banco.
    ''' Devuelve por ref el mensaje cuando la fecha es invalida.</summary>
    Function ValidarFechaDebito(fecha As DateTime, ByRef mensaje As String) As Boolean

    ''' <summary>Genera el archivo de lote con los registros indicados (1 por libro_diario).</summary>
    Function Generar(lstRegistros As List(Of modEntities.libro_diario), fechaDebito As DateTime,
                     rutaArchivo As String, Optional fechasPorRegistro As Dictionary(Of modEntities.libro_diario, DateTime) = Nothing) As ResultadoArchivoLote

End Interface
