Imports modEntities

''' <summary>
''' A credit or debit note by concept for a client, on no invoice of its own (the hub's Nota de
''' crédito / débito por concepto): the note of modVentas.FrmNotaCD, with the payment method
''' and the point of sale of the session's branch.
''' </summary>
Public Class FrmNotaCDBelvitix
    Inherits modVentas.FrmNotaCD

    ''' <summary>tipo: "CREDITO" or "DEBITO"; conciliado: a real note (else a test one); fac: the invoice it is on, if any.</summary>
    Public Sub New(tipo As String, ent As entidad, conciliado As Boolean, fac As factura)
        MyBase.New(tipo, fac, ent, conciliado)
    End Sub

End Class
