Namespace Global.modReportes

    ''' <summary>The window that shows a report.</summary>
    Public Class FrmConsultaReports
        Inherits Form

        Public ReadOnly ReportViewer1 As New Telerik.ReportViewer.WinForms.ReportViewer With {.Dock = DockStyle.Fill}

        Public Sub New()
            Text = "Reporte"
            Size = New Size(900, 600)
            Controls.Add(ReportViewer1)
        End Sub

    End Class

End Namespace
