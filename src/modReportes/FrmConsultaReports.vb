Namespace Global.modReportes

    ''' <summary>Muestra un reporte solo: el que se le da a ReportViewer1.</summary>
    Public Class FrmConsultaReports
        Inherits Form

        Friend WithEvents ReportViewer1 As New Telerik.ReportViewer.WinForms.ReportViewer With {.Dock = DockStyle.Fill}

        Public Sub New()
            Text = "Reporte"
            ClientSize = New Size(784, 562)
            Controls.Add(ReportViewer1)
        End Sub

    End Class

End Namespace
