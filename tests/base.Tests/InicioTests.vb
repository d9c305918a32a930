Imports modEntities
Imports modFunciones
Imports modPermisos

Public Class InicioTests

    Public Sub New()
        BD.Iniciar()
    End Sub

    <Fact>
    Public Sub LaVentanaPrincipalAbreConLaSesionDeLaBase()
        Using frm As New FrmPrincipal
            frm.Show()
            Application.DoEvents()
            Assert.True(frm.IsMdiContainer)
            Assert.Equal("admin", ClsVariablesSesion.Instancia.Usuario.usuario)
            Assert.Equal(1, ClsVariablesSesion.Instancia.Sucursal.id)
            Assert.Equal("Enterprise - MUTUAL EJEMPLO - CASA CENTRAL", frm.Text)
        End Using
    End Sub

    <Fact>
    Public Sub GetValorGuardaElValorPorDefectoYDespuesDevuelveElGuardado()
        Assert.Equal("5", parametro.GetValor("TEST CUOTAS", "5", "cuotas de prueba"))
        Assert.Equal("5", BD.Escalar("SELECT valor FROM parametro WHERE nombre = 'TEST CUOTAS' AND sucursal_id = 0"))
        BD.Escalar("UPDATE parametro SET valor = '7' WHERE nombre = 'TEST CUOTAS'")
        Assert.Equal("7", parametro.GetValor("TEST CUOTAS", "5", "cuotas de prueba"))
        ' A branch's own value is kept apart from the one for every branch.
        Assert.Equal("9", parametro.GetValor("TEST CUOTAS", "9", "cuotas de prueba", 1))
        Assert.Equal("7", parametro.GetValor("TEST CUOTAS"))
    End Sub

    <Fact>
    Public Sub EstaAutorizadoParaPermiteLoDeSusRolesYRechazaLoDemas()
        Dim usuario = ClsVariablesSesion.Instancia.Usuario
        Assert.True(ClsPermisos.EstaAutorizadoPara(usuario, "UNIFICAR CONVENIO"))
        Assert.False(ClsPermisos.EstaAutorizadoPara(usuario, "PERMISO DE PRUEBA", False, "", "Creado dinamicamente"))
        ' The unknown permission is created, held by no role.
        Assert.Equal("Creado dinamicamente", BD.Escalar("SELECT descripcion FROM permiso WHERE nombre = 'PERMISO DE PRUEBA'"))
    End Sub

    <Fact>
    Public Sub CerosAIzqCompletaYCortaAlLargo()
        Assert.Equal("00042", FuncUtiles.CerosAIzq(42, 5))
        Assert.Equal("CUOTA     ", FuncUtiles.CerosAIzq("CUOTA", 10, " ", False))
        Assert.Equal("12345", "0012345".CerosAIzq(5, "0", True))
        Assert.Equal("EDITO", FuncUtiles.CerosAIzq("EDITORIAL", 5, " ", False))
    End Sub

End Class
