Imports modComunicacion

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmGestionCliente
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Visual Basic wraps each Friend WithEvents field in a property. Assigning a different control
    ''' moves every Handles-clause handler from the old instance to the new one, and assigning
    ''' Nothing detaches them.
    ''' </summary>
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lklCrearTarea As System.Windows.Forms.LinkLabel
    ''' <summary>
    ''' A LinkLabel does not mark its link as visited by itself; LinkVisited stays False until code
    ''' sets it.
    ''' </summary>
    Friend WithEvents lklVerTareas As System.Windows.Forms.LinkLabel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    ''' <summary>
    ''' A Panel's Visible and Enabled values also govern whatever controls are placed inside it, so
    ''' hiding the panel hides its children whatever their own Visible settings.
    ''' </summary>
    Friend WithEvents pnlResponder As System.Windows.Forms.Panel
    ''' <summary>
    ''' The four star pictures are declared from 4 down to 1; the number in each name, not the
    ''' declaration order, is what ties it to a star position.
    ''' </summary>
    Friend WithEvents pbxStar4 As System.Windows.Forms.PictureBox
    Friend WithEvents pbxStar3 As System.Windows.Forms.PictureBox
    Friend WithEvents pbxStar2 As System.Windows.Forms.PictureBox
    Friend WithEvents pbxStar1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A Button raises Click for a mouse click and also for Space or Enter while it has focus, so
    ''' one handler covers both.
    ''' </summary>
    Friend WithEvents btnResponder As System.Windows.Forms.Button
    ''' <summary>
    ''' The cbx prefix names both this CheckBox and the ComboBoxes beside it; the declared type, not
    ''' the prefix, says whether Checked or SelectedItem applies.
    ''' </summary>
    Friend WithEvents cbxContacto As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' With nothing chosen, SelectedIndex is -1 and SelectedItem is Nothing, so readers of this box
    ''' and of cbxRespMotivo must allow for both.
    ''' </summary>
    Friend WithEvents cbxRespEstado As System.Windows.Forms.ComboBox
    Friend WithEvents lblRespEntidad As System.Windows.Forms.Label
    Friend WithEvents cbxRespMotivo As System.Windows.Forms.ComboBox
    Friend WithEvents btnRespEnviar As System.Windows.Forms.Button
    Friend WithEvents btnRespBuscar As System.Windows.Forms.Button
    Friend WithEvents txtRespObservac As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A PictureBox cannot take keyboard focus, so these two pictures respond to the mouse only,
    ''' unlike the buttons near them.
    ''' </summary>
    Friend WithEvents pbxComSig As System.Windows.Forms.PictureBox
    Friend WithEvents pbxComAnt As System.Windows.Forms.PictureBox
    Friend WithEvents btnComBuscar As System.Windows.Forms.Button
    ''' <summary>
    ''' Value is a DateTime that carries a time of day as well as a date; for example, 10:30 on a
    ''' day compares after midnight of that same day.
    ''' </summary>
    Friend WithEvents dtpComHasta As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpComDesde As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' One ErrorProvider serves any number of controls, because SetError keys each message by the
    ''' control passed, so each control's error is set and cleared separately.
    ''' </summary>
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' One ToolTip likewise holds a separate text for each control registered through SetToolTip.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Though prefixed btn, this is a ToolStripMenuItem, which does not derive from Control; it
    ''' lives in a menu's Items collection and is not found by searching a form's Controls.
    ''' </summary>
    Friend WithEvents btnVerCuentaComprobante As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A SplitContainer has fixed Panel1 and Panel2 children, and SplitterDistance is the size of
    ''' Panel1 in pixels along the splitter's orientation.
    ''' </summary>
    Friend WithEvents splitRecibos As System.Windows.Forms.SplitContainer
    Friend WithEvents splitReciboDetalle As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Code that finds a column by string uses the column's Name property, which need not match the
    ''' field name.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnImprimirFactura As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Separators are ToolStripItems that take no action but still count in an Items collection, so
    ''' index-based access to menu items must step over them.
    ''' </summary>
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents splitVentaPrefactura As System.Windows.Forms.SplitContainer
    Friend WithEvents splitPrefactura As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' When AllowUserToAddRows is True, the grid shows a blank new row at the bottom, so loops over
    ''' its rows should check IsNewRow.
    ''' </summary>
    Friend WithEvents dgvPrefactura As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' A ContextMenuStrip opens on right-click for each control whose ContextMenuStrip property
    ''' refers to it, and cancelling its Opening event stops it showing.
    ''' </summary>
    Friend WithEvents cmsPrefactura As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnFacturarPrefactura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnFacturarPrefacturaPrueba As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnModificarPrefactura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnEliminarPrefactura As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gbxPrefactura As System.Windows.Forms.GroupBox
    Friend WithEvents gbxPrefacturaLinea As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnModificarCliente As System.Windows.Forms.Button
    ''' <summary>
    ''' From here the declarations use short type names, which resolve only where
    ''' System.Windows.Forms is imported; the earlier fields spell the namespace out.
    ''' </summary>
    Friend WithEvents btnCorregirPagosFactura As ToolStripMenuItem
    Friend WithEvents Cantidad As DataGridViewTextBoxColumn
    Friend WithEvents codBarra As DataGridViewTextBoxColumn
    Friend WithEvents colFacLinProdStkIds As DataGridViewTextBoxColumn
    Friend WithEvents descripcion As DataGridViewTextBoxColumn
    Friend WithEvents colDepositoOriginalFl As DataGridViewTextBoxColumn
    Friend WithEvents Precio As DataGridViewTextBoxColumn
    Friend WithEvents SubTotal As DataGridViewTextBoxColumn
    Friend WithEvents bonificacion As DataGridViewTextBoxColumn
    Friend WithEvents IVA As DataGridViewTextBoxColumn
    Friend WithEvents producto_id As DataGridViewTextBoxColumn
    Friend WithEvents trabajo_orden_id As DataGridViewTextBoxColumn
    Friend WithEvents promocion_linea_id As DataGridViewTextBoxColumn
    Friend WithEvents producto As DataGridViewTextBoxColumn
    ''' <summary>
    ''' A check box column's cell Value can be Nothing before it is set, so converting it straight
    ''' to Boolean needs a guard for that case.
    ''' </summary>
    Friend WithEvents colEsComboFacturaLinea As DataGridViewCheckBoxColumn
    ''' <summary>
    ''' Accented identifiers are legal in Visual Basic. Handles clauses and references must spell
    ''' them with the same accented characters.
    ''' </summary>
    Friend WithEvents btnNotaDeCréditoPorConcepto As ToolStripMenuItem
    Friend WithEvents btnNotaDeDébito As ToolStripMenuItem
    Friend WithEvents Fecha As DataGridViewTextBoxColumn
    Friend WithEvents Inicia As DataGridViewTextBoxColumn
    Friend WithEvents Categoria As DataGridViewTextBoxColumn
    Friend WithEvents Estado As DataGridViewTextBoxColumn
    Friend WithEvents lblComproPlataforma As Label
    Friend WithEvents UnificarConvenioToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents colRemito As DataGridViewTextBoxColumn
    ''' <summary>
    ''' Despite its name, totalDataGridView is a single text box column, not a grid.
    ''' </summary>
    Friend WithEvents totalDataGridView As DataGridViewTextBoxColumn
    Friend WithEvents colEstado As DataGridViewTextBoxColumn
    Friend WithEvents colPago As DataGridViewTextBoxColumn
    Friend WithEvents colCuotas As DataGridViewTextBoxColumn
    Friend WithEvents colCuotaImporte As DataGridViewTextBoxColumn
    Friend WithEvents colDeuda As DataGridViewTextBoxColumn
    Friend WithEvents colFechaUltCobro As DataGridViewTextBoxColumn
    Friend WithEvents colUltLiq As DataGridViewTextBoxColumn
    Friend WithEvents colFacRendiRpta As DataGridViewTextBoxColumn
    Friend WithEvents colLegajo As DataGridViewTextBoxColumn
    Friend WithEvents UsuarioNombre As DataGridViewTextBoxColumn
    Friend WithEvents SucursalNombre As DataGridViewTextBoxColumn
    ''' <summary>
    ''' A text box column shows whatever object sits in a cell's Value; number or date formatting
    ''' comes from the column's DefaultCellStyle, not from the field's type.
    ''' </summary>
    Friend WithEvents colCAE As DataGridViewTextBoxColumn
    Friend WithEvents observacion As DataGridViewTextBoxColumn
    Friend WithEvents colAdicionales As DataGridViewTextBoxColumn
    Friend WithEvents btnFacturaMayorista As ToolStripMenuItem
    ''' <summary>
    ''' btnFacturaMay and btnFacturaMayorista are distinct items, so a Handles clause naming one
    ''' does not cover the other.
    ''' </summary>
    Friend WithEvents btnFacturaMay As ToolStripMenuItem
    Friend WithEvents btnFacturaPruebaMay As ToolStripMenuItem
    Friend WithEvents btnModificarObservaciones As ToolStripMenuItem
    Friend WithEvents btnRevertirCuotas As ToolStripMenuItem
    ''' <summary>
    ''' A Label never takes focus itself; when UseMnemonic is on, its access key moves focus to the
    ''' next control in tab order.
    ''' </summary>
    Friend WithEvents lblEmpresa As Label
    ''' <summary>
    ''' Setting SelectedIndex from code raises SelectedIndexChanged just as a user's choice does, so
    ''' a handler on this box also runs during programmatic setup.
    ''' </summary>
    Friend WithEvents cbxEmpresa As ComboBox

    ''' <summary>
    ''' Color is a structure, so all four fields start as Color.Empty, not Nothing, until assigned.
    ''' Code that checks whether a value was saved must compare with Color.Empty.
    ''' </summary>
    Private backColorCelda, foreColorCelda, selForeColCelda, selBackColCelda As Color
    ''' <summary>
    ''' Starts as Nothing until assigned. The ñ in the name is a legal identifier character, so the
    ''' file's encoding must keep it intact.
    ''' </summary>
    Private strPestañaActual As String
    ''' <summary>
    ''' Declared As Object, so it can hold a reference of any type. A cast is needed before using
    ''' members of a specific type.
    ''' </summary>
    Private objetoAUbicar As Object

    ''' <summary>
    ''' Starts as Color.Empty until assigned.
    ''' </summary>
    Private colorLink As Color

End Class
