' Designer-generated part of a Windows Forms form class. On dispose it releases the designer's
' component container before the base form, and it declares private Decimal totals that the
' class's members share as state.
Imports System.ComponentModel
Imports modCompras
Imports modEntidad
Imports modEntities
Imports modEntities.ClsEnumerados
Imports modFunciones
Imports modImagenes
Imports modStock
Imports modTesoreria
Imports modVentas

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmFacturaCliente
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the designer created no disposable components. Managed
            ' cleanup runs only when disposing is True, not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes the base form dispose even if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Decimal fields start at zero and keep exact base-ten arithmetic for these totals.
    ''' </summary>
    Private Diferencia As Decimal
    Private TotalPedido As Decimal
    Private TotalPago As Decimal
    Private TotalIntereses As Decimal
    Private Total As Decimal
    Private TotalPromo As Decimal
    Private TotalPromoEsp As Decimal

End Class
