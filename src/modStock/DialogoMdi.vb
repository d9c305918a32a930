Imports System.Reflection

Namespace Global.modStock

    ''' <summary>
    ''' Callers show some forms as dialogs by setting MdiParent back to Nothing after loadMForm made
    ''' them MDI children (FrmReposicion, FrmGestionSucursal). Mono keeps the MDI window manager
    ''' listening to the form's events after that, and those listeners fail on a form that is no
    ''' MDI child; this takes them off as the form leaves the MDI container.
    ''' </summary>
    Public NotInheritable Class DialogoMdi

        Private Shared ReadOnly Manejadores As New Dictionary(Of String, String) From {
            {"Closed", "FormClosed"}, {"TextChanged", "FormTextChangedHandler"}, {"SizeChanged", "FormSizeChangedHandler"},
            {"LocationChanged", "FormLocationChangedHandler"}, {"VisibleChanged", "FormVisibleChangedHandler"}}

        Public Shared Sub Vigilar(frm As Form)
            Dim campo = GetType(Form).GetField("window_manager", BindingFlags.NonPublic Or BindingFlags.Instance)
            If campo Is Nothing Then Return
            Dim gestor As Object = Nothing
            AddHandler frm.ParentChanged,
                Sub()
                    If TypeOf frm.Parent Is MdiClient Then
                        gestor = campo.GetValue(frm)
                    ElseIf frm.Parent Is Nothing AndAlso gestor IsNot Nothing Then
                        For Each m In Manejadores
                            Dim metodo = gestor.GetType.GetMethod(m.Value, BindingFlags.NonPublic Or BindingFlags.Instance)
                            If metodo IsNot Nothing Then GetType(Form).GetEvent(m.Key).RemoveEventHandler(frm, [Delegate].CreateDelegate(GetType(EventHandler), gestor, metodo))
                        Next
                        gestor = Nothing
                    End If
                End Sub
        End Sub

    End Class

End Namespace
