' Sets up the client-management form: it holds a helper for the client, a communications helper
' and an invoice helper, along with sub-forms built for that client. Each constructor runs
' InitializeComponent before storing the client. Only the single-argument constructor also passes
' the client to the communications helper and calls Inicializar.
Imports modComunicacion
Imports modEntities
Imports modFunciones
Imports modVentas
Imports Telerik.Reporting
Imports Telerik.ReportViewer.WinForms

Partial Public Class FrmGestionCliente
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared before the sub-form fields because their initializers read Cls.Cliente, and fields
    ''' initialize in declaration order.
    ''' </summary>
    Dim Cls As New ClsGestionCliente
    Dim ClsCom As New modComunicacion.ClsComunicacion(ClsVariablesSesion.Instancia)
    Dim ClsFacVta As New ClsFacturaVta
    Dim bgsComunicacion As New BindingSource
    Dim nroFoto As Integer = 1
    Dim redactando As Boolean = False
    Dim noRefrescar As Boolean = False
    Dim maximizada As Boolean = True

    ''' <summary>
    ''' These initializers run before any constructor body, so they get Cls.Cliente as it stands
    ''' before the constructor assigns cli.
    ''' </summary>
    Friend WithEvents frmOEntrega As New modStock.FrmAdmOrdenesEntega(ClsVariablesSesion.Instancia, Cls.Cliente)
    Friend WithEvents frmRemitosCliente As New modStock.FrmAdmRemitosCliente(ClsVariablesSesion.Instancia, Cls.Cliente)
    Friend WithEvents frmContrato As New modVentas.FrmContrato()
    Friend WithEvents frmFactExistencia As New modVentas.FrmFacturaExistencia("FACTURA", True, False, Cls.Cliente.Entidad, True, Nothing, "", False)

    Private Sub Inicializar()

        ' Turning off auto-generation means the grids show only their designer-defined columns.
        dgvFacturaLineas.AutoGenerateColumns = False
        dgvFacturas.AutoGenerateColumns = False
        dgvRecibos.AutoGenerateColumns = False

        dgvReciboLinea.AutoGenerateColumns = False
        dgvPagosRecibo.AutoGenerateColumns = False

        dgvPrefactura.AutoGenerateColumns = False
        dgvPrefacturaLineas.AutoGenerateColumns = False

    End Sub

    ''' <summary>
    ''' Besides the client, this overload stores the starting tab, the maximized flag and an object
    ''' to locate.
    ''' </summary>
    Public Sub New(cli As modEntities.cliente, Optional strPestañaActual As String = "", Optional maximizada As Boolean = True, Optional objetoAUbicar As Object = Nothing)
        InitializeComponent()
        Cls.Cliente = cli
        Me.strPestañaActual = strPestañaActual
        Me.maximizada = maximizada
        Me.objetoAUbicar = objetoAUbicar
    End Sub

    Private Sub AdecuarEstilos()
        modEstilos.ClsEstilo.AplicarEstilo(Me, ClsVariablesSesion.Instancia)
        ' Read after the style is applied, so dialogs use the styled link color; Color.Empty is
        ' passed for the other colors.
        colorLink = lklVerTareas.LinkColor

        ClsCom.SetearColoresDialogos(Drawing.Color.Empty, Drawing.Color.Empty, colorLink, Drawing.Color.Empty)
    End Sub
    Public Sub New(cli As modEntities.cliente)
        InitializeComponent()
        Cls.Cliente = cli
        ClsCom.Cliente = cli
        Inicializar()
    End Sub

    Dim verCuentaComprobane As Boolean = False
    Dim cuentasDisponibles As List(Of String)

    Dim separacion As Integer = 10
    Dim estrellaActiva As Integer = 1
    Dim estrellas As List(Of Windows.Forms.PictureBox)


End Class
