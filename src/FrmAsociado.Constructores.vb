Imports modEntities
Imports modGeografia

Partial Public Class FrmAsociado
    Inherits System.Windows.Forms.Form

#Region "Atributos"
    Private bgsTelefono As New BindingSource

    Private bgsEmail As New BindingSource
    Private Cls As New ClsCliente
    Private ClsGeo As New ClsGeografia
    Private cumpleRecordar As Boolean = True
    Private dniRecordar As Boolean = True
    Private bgsIntoleranciaProductos As New BindingSource
    Private bgsEntidadCuenta As New BindingSource
    Dim nroFoto As Integer = 1
    Dim tipoCarDocumentoCli As String = "DOCUMENTO CLIENTE"
    Dim _tienePermisoVendedor As Boolean = False
    ''' <summary>
    ''' Runs with the field initializers, before any constructor body, so it reads whatever session
    ''' instance exists at that moment. Assigning Instancia in the constructor that takes varSes
    ''' does not change this value.
    ''' </summary>
    Dim esParaguay As Boolean = ClsVariablesSesion.Instancia.Empresa.getAdicional("nombre_campo_cuit") = "RUC"

#End Region
#Region "Propiedades"

#End Region

    Private webcam As New modEntidad.WebCam
    Private traerFotosWS As Boolean = True

    Public Sub New(ByVal Dni As String)
        'llamada necesaria para el diseñador
        InitializeComponent()
        'agregue cualquier inicialización después de la llamada a InitializeComponent().
        Cls.Cliente.EstadoFila = "N"c
        txtDocumento.Text = Dni
    End Sub

    Public Sub New(ByVal Cli As cliente, ByVal varSes As ClsVariablesSesion)
        'llamada necesaria para el diseñador
        InitializeComponent()
        'agregue cualquier inicialización después de la llamada a InitializeComponent().
        Cls.Cliente = Cli
        Cls.Cliente.entidad_id = Cli.entidad_id
        Cls.Cliente.EstadoFila = "U"c
        ' The branch stays fixed while editing an existing client.
        cbxSucursal.Enabled = False
        ' Replaces the shared session instance, so every later reader of
        ' ClsVariablesSesion.Instancia sees varSes, not only this form.
        ClsVariablesSesion.Instancia = varSes
    End Sub

    Public Sub New(ByVal Cli As cliente)
        'llamada necesaria para el diseñador
        InitializeComponent()
        'agregue cualquier inicialización después de la llamada a InitializeComponent().
        Cls.Cliente = Cli
        Cls.Cliente.entidad_id = Cli.entidad_id
        Cls.Cliente.EstadoFila = "U"c
        ' The branch is locked here as well, the same as in the constructor that takes the
        ' session.
        cbxSucursal.Enabled = False
    End Sub

    Public Sub New(ByVal ent As entidad)
        'llamada necesaria para el diseñador
        InitializeComponent()
        'agregue cualquier inicialización después de la llamada a InitializeComponent().
        Cls.cargarEntidadEnCliente(ent)
    End Sub
End Class
