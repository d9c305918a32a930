Imports modEntities

Namespace Global.modStock

    ''' <summary>
    ''' Busca unidades que estan en stock en un deposito (por descripcion, codigo de barras o id) y
    ''' deja elegirlas; al aceptar deja en Tag las elegidas.
    ''' </summary>
    Public Class DlgProductoStkDeposito
        Inherits DlgProductoStkDetalle

        Friend WithEvents pnlBuscar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 34}
        Friend WithEvents txtBuscar As New TextBox With {.Width = 300}
        Friend WithEvents btnBuscar As New Button With {.Text = "Buscar"}

        Private ReadOnly deposito As deposito
        Private ReadOnly lstAgregados As List(Of producto_stk)
        Private ReadOnly ordenDescendente As Boolean

        ''' <summary>
        ''' Muestra las unidades buscadas o, si no las hay, busca el texto en el deposito; deja afuera
        ''' las que ya estan en la lista y elige las primeras cantidad. Los demas parametros de la
        ''' firma no se usan aqui.
        ''' </summary>
        Public Sub New(lstBuscados As List(Of producto_stk), p2 As Boolean, texto As String, p4 As Boolean, lstAgregados As List(Of producto_stk), deposito As deposito,
                       p7 As Boolean, p8 As Boolean, p9 As Boolean, p10 As Boolean, p11 As Boolean, cantidad As Integer, p13 As Object, p14 As Boolean,
                       ordenDescendente As Boolean, p16 As Object, p17 As Integer, p18 As Boolean, p19 As Boolean, p20 As Object, p21 As Boolean, p22 As Object)
            MyBase.New(False, cantidad, ordenDescendente)
            Name = "DlgProductoStkDeposito"
            Text = "Unidades en stock en " & If(deposito?.nombre, "")
            Me.deposito = If(deposito, New deposito)
            Me.lstAgregados = If(lstAgregados, New List(Of producto_stk))
            Me.ordenDescendente = ordenDescendente
            pnlBuscar.Controls.AddRange({txtBuscar, btnBuscar})
            Controls.Add(pnlBuscar)
            dgvProductosStk.BringToFront()
            txtBuscar.Text = texto
            If lstBuscados IsNot Nothing AndAlso lstBuscados.Count > 0 Then
                CargarListaProductoStk(lstBuscados, ordenDescendente)
            ElseIf texto <> "" Then
                Buscar()
            End If
        End Sub

        Private Sub Buscar()
            Dim lst = producto_stk.FillListByParameters(False, txtBuscar.Text.Trim, "", "", "", "", 0, 0, deposito.id, True, 0, "", False, False, Nothing, "", 0, 0, Nothing, False,
                                                        Nothing, False, Nothing, Date.MinValue, Date.MinValue, False, 0, False, 0D, Nothing, Nothing)
            CargarListaProductoStk(lst.FindAll(Function(ps) Not lstAgregados.Exists(Function(x) x.id = ps.id)), ordenDescendente)
        End Sub

        Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
            Buscar()
        End Sub

    End Class

End Namespace
