Namespace Global.modReportes

    ''' <summary>La ventana que muestra un informe en su visor.</summary>
    Public Class FrmConsultaReports
        Inherits Form

        Friend WithEvents ReportViewer1 As New Telerik.ReportViewer.WinForms.ReportViewer With {.Dock = DockStyle.Fill}

        Public Sub New()
            Text = "Consulta de informes"
            Size = New Size(800, 560)
            StartPosition = FormStartPosition.CenterScreen
            Controls.Add(ReportViewer1)
        End Sub

    End Class

End Namespace
