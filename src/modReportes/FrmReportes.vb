Imports modEntities

Namespace Global.modReportes

    ''' <summary>
    ''' La base de la pantalla de reportes: a la izquierda el panel de filtros (spcIzq.Panel1) con
    ''' Aceptar debajo, a la derecha el visor. Cada reporte arma sus filtros con estos metodos en su
    ''' primera fase (inicializar) y los lee en la segunda; X e Y son donde va el proximo control.
    ''' </summary>
    Public Class FrmReportes
        Inherits Form

        Friend WithEvents SplitContainer1 As New SplitContainer
        Friend WithEvents spcIzq As New SplitContainer
        Friend WithEvents ReportViewer1 As New Telerik.ReportViewer.WinForms.ReportViewer
        Friend WithEvents btnAceptar As New Button
        Friend WithEvents btnBuscarProd As Button
        Friend WithEvents lblProducto As Label
        Friend WithEvents tvRubros As TreeView
        Friend WithEvents cbxConciliados As ComboBox
        Friend WithEvents cbxDepositos As ComboBox
        Friend WithEvents txtDeudaMinima As TextBox
        Friend chk As CheckBox
        Friend clbPuntosVenta As CheckedListBox
        Friend nudDiasAtraso As NumericUpDown
        Private ReadOnly errFiltros As New ErrorProvider

        ''' <summary>El reporte: el nombre de su metodo en FrmReportes.</summary>
        Public Property NombreFuncion As String = ""
        ''' <summary>True hasta que el reporte arma sus filtros.</summary>
        Protected inicializar As Boolean = True
        Protected X As Integer = 10
        Protected Y As Integer = 10
        Protected fecha1 As Date
        Protected fecha2 As Date
        ''' <summary>El producto elegido con Buscar.</summary>
        Protected producto As producto
        Protected ReadOnly ClsRep As New ClsReportes

        Public Sub New()
            ClientSize = New Size(784, 562)
            Text = "Reportes"
            SplitContainer1.Dock = DockStyle.Fill
            SplitContainer1.FixedPanel = FixedPanel.Panel1
            spcIzq.Dock = DockStyle.Fill
            spcIzq.Orientation = Orientation.Horizontal
            spcIzq.FixedPanel = FixedPanel.Panel2
            spcIzq.IsSplitterFixed = True
            btnAceptar.Text = "Aceptar"
            btnAceptar.Location = New Point(10, 8)
            btnAceptar.Size = New Size(100, 26)
            ReportViewer1.Dock = DockStyle.Fill
            spcIzq.Panel2.Controls.Add(btnAceptar)
            AddHandler spcIzq.Panel1.ControlAdded, AddressOf spcIzq_Panel1_ControlAdded
            SplitContainer1.Panel1.Controls.Add(spcIzq)
            SplitContainer1.Panel2.Controls.Add(ReportViewer1)
            Controls.Add(SplitContainer1)
            SplitContainer1.SplitterDistance = 240
            spcIzq.SplitterDistance = spcIzq.Height - 45
        End Sub

        ' Under Mono a SplitterPanel's Width reads 0 until the form is shown, so a filter sized from
        ' spcIzq.Panel1.Width in the first phase (the rubro tree) gets the panel's real width here.
        Private Sub spcIzq_Panel1_ControlAdded(sender As Object, e As ControlEventArgs)
            If e.Control.Width = 0 Then e.Control.Width = spcIzq.Panel1.Size.Width - e.Control.Left
        End Sub

        ''' <summary>Agrega un titulo y debajo la fecha n (1 = desde, 2 = hasta), con la de hoy.</summary>
        Protected Sub AgrFecha(n As Integer, texto As String)
            AgregarTitulo(texto)
            spcIzq.Panel1.Controls.Add(New DateTimePicker With {.Name = "dtpFecha" & n, .Format = DateTimePickerFormat.Short, .Location = New Point(X, Y), .Width = 120})
            Y += 30
        End Sub

        ''' <summary>Lee las fechas en fecha1 y fecha2; con soloFecha, sin la hora.</summary>
        Protected Sub CargarFecha1Fecha2(soloFecha As Boolean)
            fecha1 = Fecha(1, soloFecha)
            fecha2 = Fecha(2, soloFecha)
        End Sub

        Private Function Fecha(n As Integer, soloFecha As Boolean) As Date
            Dim valor = CType(ClsRep.getControl(spcIzq.Panel1, "dtpFecha" & n, GetType(DateTimePicker)), DateTimePicker).Value
            Return If(soloFecha, valor.Date, valor)
        End Function

        ''' <summary>Agrega el combo de conciliados (SI, NO, AMBAS) con la opcion dada elegida.</summary>
        Protected Sub ComboConciliados(texto As String, seleccion As String)
            AgregarTitulo(If(texto = "", "Conciliados:", texto))
            cbxConciliados = New ComboBox With {.Name = "cbxConciliados", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(X, Y), .Width = 120}
            cbxConciliados.Items.AddRange({"SI", "NO", "AMBAS"})
            cbxConciliados.SelectedItem = seleccion
            spcIzq.Panel1.Controls.Add(cbxConciliados)
            Y += 30
        End Sub

        ''' <summary>Lo elegido en el combo de conciliados; AMBAS si el reporte no lo muestra.</summary>
        Protected ReadOnly Property getConciliado As String
            Get
                Return If(cbxConciliados IsNot Nothing AndAlso cbxConciliados.Visible, cbxConciliados.Text, "AMBAS")
            End Get
        End Property

        ''' <summary>Agrega la casilla "Con saldo de arrastre" (chk), tildada o no.</summary>
        Protected Sub CheckConSaldoArrastre(valor As Boolean)
            chk = New CheckBox With {.Name = "chkSaldoArrastre", .Text = "Con saldo de arrastre", .Checked = valor, .Location = New Point(X, Y), .AutoSize = True, .ForeColor = Color.Black}
            spcIzq.Panel1.Controls.Add(chk)
            Y += 30
        End Sub

        ''' <summary>Agrega la lista de los puntos de venta, todos tildados.</summary>
        Protected Sub CheckedListBoxPuntosVenta()
            AgregarTitulo("Puntos de venta:")
            clbPuntosVenta = New CheckedListBox With {.Name = "clbPuntosVenta", .Location = New Point(X, Y), .Size = New Size(200, 100), .CheckOnClick = True, .DisplayMember = "nro"}
            For Each punto In ClsDatos.Lista(Of pto_vta)("SELECT * FROM pto_vta ORDER BY nro", ClsVariablesSesion.Instancia.getConn)
                clbPuntosVenta.Items.Add(punto, True)
            Next
            spcIzq.Panel1.Controls.Add(clbPuntosVenta)
            Y += clbPuntosVenta.Height + 10
        End Sub

        Protected ReadOnly Property getPuntosVentaSeleccionados As List(Of pto_vta)
            Get
                Return clbPuntosVenta.CheckedItems.Cast(Of pto_vta).ToList
            End Get
        End Property

        ''' <summary>
        ''' Agrega el combo de depositos (cbxDepositos; los de la sucursal de la sesion, o todos).
        ''' Si no es obligatorio, el primero es "(NINGUNO)", con id 0.
        ''' </summary>
        Protected Sub ComboDepositos(soloSucursal As Boolean, obligatorio As Boolean)
            AgregarTitulo("Depósito:")
            cbxDepositos = New ComboBox With {.Name = "cbxDepositos", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(X, Y), .Width = 200}
            spcIzq.Panel1.Controls.Add(cbxDepositos)
            Dim lst = ClsDatos.Lista(Of deposito)("SELECT * FROM deposito WHERE NOT @p0 OR sucursal_id = @p1 ORDER BY nombre", ClsVariablesSesion.Instancia.getConn,
                                                  soloSucursal, ClsVariablesSesion.Instancia.Sucursal.id)
            If Not obligatorio Then lst.Insert(0, New deposito With {.nombre = "(NINGUNO)"})
            cbxDepositos.DisplayMember = "nombre"
            cbxDepositos.ValueMember = "id"
            cbxDepositos.DataSource = lst
            Y += 30
        End Sub

        ''' <summary>Agrega los filtros de clientes morosos: dias de atraso, deuda minima y categorias.</summary>
        Protected Sub AgrFiltrosClientesBelvitix()
            AgregarTitulo("Días de atraso (mínimo):")
            nudDiasAtraso = New NumericUpDown With {.Name = "nudDiasAtraso", .Maximum = 3650, .Value = 30, .Location = New Point(X, Y), .Width = 80}
            spcIzq.Panel1.Controls.Add(nudDiasAtraso)
            Y += 30
            AgregarTitulo("Deuda mínima:")
            txtDeudaMinima = New TextBox With {.Name = "txtDeudaMinima", .Text = "0", .Location = New Point(X, Y), .Width = 100}
            spcIzq.Panel1.Controls.Add(txtDeudaMinima)
            Y += 30
            ClsRep.ListaCategoriasCliente(X, Y, spcIzq.Panel1, 2, "Clientes de Categoría:", False, False)
        End Sub

        Private Sub txtDeudaMinima_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtDeudaMinima.Validating
            Dim importe As Decimal
            e.Cancel = Not Decimal.TryParse(txtDeudaMinima.Text, importe)
            errFiltros.SetError(txtDeudaMinima, If(e.Cancel, "Ingrese un importe válido", ""))
        End Sub

        Private Sub FrmReportes_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            ' Mono validates every child control on Close; a failing Validating must not keep the screen open.
            e.Cancel = False
        End Sub

        Protected ReadOnly Property getFiltrosClientesBelvitix As FiltrosClientesBelvitix
            Get
                Dim clb As CheckedListBox = ClsRep.getControl(spcIzq.Panel1, "clbClienteCat2", GetType(CheckedListBox))
                Return New FiltrosClientesBelvitix With {.DiasAtraso = nudDiasAtraso.Value, .DeudaMinima = Decimal.Parse(txtDeudaMinima.Text),
                                                         .Categorias = clb.CheckedItems.Cast(Of cliente_categoria).ToList}
            End Get
        End Property

        Private Sub AgregarTitulo(texto As String)
            spcIzq.Panel1.Controls.Add(New Label With {.Text = texto, .Location = New Point(X, Y), .AutoSize = True, .ForeColor = Color.Black})
            Y += 18
        End Sub

    End Class

End Namespace
