' Declares, as part of a designer-generated partial Windows Forms class, the form's controls as
' fields, along with a few private references the form keeps between calls.
Imports modEntidad

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmAsociado
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control field uses WithEvents, so methods with a matching Handles clause attach to its
    ''' events, and assigning a new control to the field moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents Label21 As Label
    Friend WithEvents cbxTipoTel As ComboBox
    Friend WithEvents btnAgregarTel As Button
    Friend WithEvents txtNroTel As TextBox
    Friend WithEvents txtCorAreaTel As TextBox
    ''' <summary>
    ''' These nine fields are DataGridViewTextBoxColumn columns, so each cell in them shows its
    ''' value as text and edits it in a text box.
    ''' </summary>
    Friend WithEvents idtelefonoDataGridView As DataGridViewTextBoxColumn
    Friend WithEvents tipotelefonoDataGridView As DataGridViewTextBoxColumn
    Friend WithEvents cod_areaDataGridView As DataGridViewTextBoxColumn
    Friend WithEvents numerotelefonoDataGridView As DataGridViewTextBoxColumn
    Friend WithEvents observacionestelefonoDataGridView As DataGridViewTextBoxColumn
    Friend WithEvents horario_mananaDataGridView As DataGridViewTextBoxColumn
    Friend WithEvents horario_tardeDataGridView As DataGridViewTextBoxColumn
    Friend WithEvents entidad_idlst_TelefonoDataGridView As DataGridViewTextBoxColumn
    Friend WithEvents estadofilatelefonoDataGridView As DataGridViewTextBoxColumn
    Friend WithEvents btnHabilitarCategoria As Button
    Friend WithEvents Label75 As Label
    Friend WithEvents cbxIva As ComboBox
    Friend WithEvents grbTransporteHabitual As GroupBox
    Friend WithEvents txtTransporteHabitual As TextBox
    Friend WithEvents btnBloqueoVendedor As Button
    Friend WithEvents chkVendedor As CheckBox
    Friend WithEvents Label22 As Label
    Friend WithEvents cbxVendedor As ComboBox
    Friend WithEvents lblCUIL As Label
    Friend WithEvents btnAutorizarBloquearCliente As Button
    Friend WithEvents pnlFechaBloqueo As Panel
    Friend WithEvents lblApartirDe As Label
    Friend WithEvents dtpFechaBloqueo As DateTimePicker
    Friend WithEvents chkBloquearCliente As CheckBox

    ''' <summary>
    ''' This field is Nothing until assigned, so using it before then throws a
    ''' NullReferenceException.
    ''' </summary>
    Private frmCaracDim As FrmCaracteristicasDinam

    ''' <summary>
    ''' Para el manejo de fotos adicionales.
    ''' </summary>
    Private frmImgAdm As modImagenes.FrmImagenesEntidadAdm

    ''' <summary>
    ''' This field holds one Control reference, starting as Nothing, and only this class can read or
    ''' set it.
    ''' </summary>
    Private controlValidado As Control

End Class
