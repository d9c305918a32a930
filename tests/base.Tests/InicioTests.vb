Imports modEntities

Public Class InicioTests

    Public Sub New()
        BD.Iniciar()
    End Sub

    <Fact>
    Public Sub LaVentanaPrincipalAbreConLaSesionDeLaBase()
        Using frm As New FrmPrincipal
            frm.Show()
            ' DoEvents lets the messages queued by Show run before the assertions read the title
            ' and the session values.
            Application.DoEvents()
            Assert.True(frm.IsMdiContainer)
            Assert.Equal("admin", ClsVariablesSesion.Instancia.Usuario.usuario)
            Assert.Equal(1, ClsVariablesSesion.Instancia.Sucursal.id)
            Assert.Equal("Enterprise - MUTUAL EJEMPLO - CASA CENTRAL", frm.Text)
        End Using
    End Sub

End Class
