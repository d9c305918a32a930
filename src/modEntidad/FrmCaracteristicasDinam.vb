Imports modEntities

Namespace Global.modEntidad

    ''' <summary>
    ''' La pestaña de características de un prefijo de tipo (p. ej. "CLIENTE."): un grupo por
    ''' tipo con sus características para marcar. La pestaña se aloja en otro formulario, que
    ''' llama al Load para armarla.
    ''' </summary>
    Public Class FrmCaracteristicasDinam
        Inherits Form

        Public tbpCaracteristicas As New TabPage With {.Name = "tbpCaracteristicas", .Text = "Características", .AutoScroll = True}
        Private ReadOnly prefijo As String
        Private ReadOnly seleccionadas As List(Of caracteristica)
        Private ReadOnly casillas As New List(Of CheckBox)

        Public Sub New(prefijo As String, seleccionadas As List(Of caracteristica), sesion As ClsVariablesSesion)
            Me.prefijo = prefijo
            Me.seleccionadas = seleccionadas
        End Sub

        ''' <summary>Arma en la pestaña un grupo por cada tipo del prefijo, con una casilla por característica.</summary>
        Public Sub FrmCaracteristicasDinam_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            tbpCaracteristicas.Controls.Clear()
            casillas.Clear()
            Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True}
            For Each grupo In ClsEnumerados.Instancia.lstCaracteristica.Where(Function(c) c.tipo.StartsWith(prefijo)).GroupBy(Function(c) c.tipo).OrderBy(Function(g) g.Key)
                Dim gbx As New GroupBox With {.Text = grupo.Key.Substring(prefijo.Length), .Width = 220, .Height = 30 + 24 * grupo.Count}
                Dim y = 20
                For Each c In grupo.OrderBy(Function(x) x.nombre)
                    Dim chk As New CheckBox With {.Text = c.nombre, .Tag = c, .Left = 10, .Top = y, .Width = 200}
                    gbx.Controls.Add(chk)
                    casillas.Add(chk)
                    y += 24
                Next
                panel.Controls.Add(gbx)
            Next
            tbpCaracteristicas.Controls.Add(panel)
        End Sub

        ''' <summary>Marca las características que se dieron como seleccionadas.</summary>
        Public Sub setCaracteristicasSeleccionadas()
            For Each chk In casillas
                chk.Checked = seleccionadas.Exists(Function(c) c.id = CType(chk.Tag, caracteristica).id)
            Next
        End Sub

        Public Function getCaracteristicasSeleccionadas() As List(Of caracteristica)
            Return casillas.Where(Function(c) c.Checked).Select(Function(c) CType(c.Tag, caracteristica)).ToList
        End Function

    End Class

End Namespace
