' Stand-in for Telerik Reporting (the report classes and the WinForms report viewer), which
' cannot be had here: a report holds its data, and the viewer shows that data plainly in a grid.

Namespace Telerik.Reporting

    ''' <summary>A report: the data it shows (a list of rows) and its name.</summary>
    Public Class Report
        Public Property DataSource As Object
        Public Property DocumentName As String = ""
        Public Property Name As String = ""
    End Class

End Namespace

Namespace Telerik.ReportViewer.WinForms

    Public Enum ProcessingState
        Ready
        Rendering
    End Enum

    ''' <summary>Shows its report's data in a read-only grid.</summary>
    Public Class ReportViewer
        Inherits UserControl

        Public ReadOnly Grilla As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AutoGenerateColumns = True}

        Public Sub New()
            Controls.Add(Grilla)
        End Sub

        Public Property Report As Telerik.Reporting.Report

        Public ReadOnly Property ProcessingState As ProcessingState
            Get
                Return ProcessingState.Ready
            End Get
        End Property

        Public Sub RefreshReport()
            Grilla.DataSource = If(Report Is Nothing, Nothing, Report.DataSource)
        End Sub
    End Class

End Namespace
