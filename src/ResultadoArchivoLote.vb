''' <summary>
''' Holds the outcome of one batch-file generation: the file path, its line count and total, whether
''' the file was written, and the journal entries included or rejected. The constructor creates both
''' lists, so they start empty rather than Nothing.
''' </summary>
Public Class ResultadoArchivoLote
    Public Sub New()
        lstRegistros = New List(Of modEntities.libro_diario)
        lstErrores = New List(Of modEntities.libro_diario)
    End Sub

    Private _RutaArchivo As String
    Public Property RutaArchivo() As String
        Get
            Return _RutaArchivo
        End Get
        Set(value As String)
            _RutaArchivo = value
        End Set
    End Property

    ''' <summary>
    ''' Derived from RutaArchivo on every read, so it follows later changes to the path; for
    ''' C:\lotes\pago.txt it returns pago.txt.
    ''' </summary>
    Public ReadOnly Property NombreArchivo As String
        Get
            Return System.IO.Path.GetFileName(RutaArchivo)
        End Get
    End Property

    Private _CantidadLineas As Integer
    Public Property CantidadLineas() As Integer
        Get
            Return _CantidadLineas
        End Get
        Set(value As Integer)
            _CantidadLineas = value
        End Set
    End Property

    Private _Total As Decimal
    Public Property Total() As Decimal
        Get
            Return _Total
        End Get
        Set(value As Decimal)
            _Total = value
        End Set
    End Property

    ''' <summary>
    ''' Stored apart from RutaArchivo, so a path can be set while this flag stays False.
    ''' </summary>
    Private _ArchivoEscrito As Boolean
    Public Property ArchivoEscrito() As Boolean
        Get
            Return _ArchivoEscrito
        End Get
        Set(value As Boolean)
            _ArchivoEscrito = value
        End Set
    End Property

    Private _lstRegistros As List(Of modEntities.libro_diario)
    ''' <summary>
    ''' Assigning a new list through the setter detaches any reference a caller took earlier.
    ''' </summary>
    Public Property lstRegistros() As List(Of modEntities.libro_diario)
        Get
            Return _lstRegistros
        End Get
        Set(value As List(Of modEntities.libro_diario))
            _lstRegistros = value
        End Set
    End Property

    Private _lstErrores As List(Of modEntities.libro_diario)
    Public Property lstErrores() As List(Of modEntities.libro_diario)
        Get
            Return _lstErrores
        End Get
        Set(value As List(Of modEntities.libro_diario))
            _lstErrores = value
        End Set
    End Property
End Class
