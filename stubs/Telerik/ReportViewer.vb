' Stand-in for Telerik's WinForms report viewer (Telerik.ReportViewer.WinForms.ReportViewer),
' which is not served here: it shows the rows of its report (Report.DataSource) plainly in a
' read-only grid, with a line saying how many there are.
Imports System.Windows.Forms

Namespace Telerik.ReportViewer.WinForms

    Public Class ReportViewer
        Inherits UserControl

        Public WithEvents Grilla As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                        .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .BackgroundColor = Drawing.Color.White}
        Private ReadOnly Estado As New Label With {.Dock = DockStyle.Bottom, .Height = 20}

        Public Sub New()
            Controls.Add(Grilla)
            Controls.Add(Estado)
            Estado.Text = Resources.MissingReportSource
        End Sub

        ''' <summary>Dates without the time, numbers with thousands, each column as wide as its contents.</summary>
        Private Sub Ajustar() Handles Grilla.DataBindingComplete, Me.Load
            For Each col As DataGridViewColumn In Grilla.Columns
                If col.ValueType Is GetType(Date) Then col.DefaultCellStyle.Format = "d"
                If col.ValueType Is GetType(Decimal) Then col.DefaultCellStyle.Format = "#,##0.##"
            Next
            Grilla.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        End Sub

        Public ReadOnly Property Resources As New ReportViewerResources

        ''' <summary>The report shown; RefreshReport shows its rows.</summary>
        Public Property Report As Telerik.Reporting.Report

        ''' <summary>1 while a report is being shown; the rows are shown at once here, so 0.</summary>
        Public ReadOnly Property ProcessingState As Integer

        Private _ZoomPercent As Integer = 100
        ''' <summary>The grid's text size, in percent of the normal size.</summary>
        Public Property ZoomPercent As Integer
            Get
                Return _ZoomPercent
            End Get
            Set(value As Integer)
                _ZoomPercent = value
                Grilla.Font = New Drawing.Font(Font.FontFamily, Font.Size * value / 100)
                Ajustar()
            End Set
        End Property

        ''' <summary>Shows the report's rows in the grid, or says there is no report or no rows.</summary>
        Public Sub RefreshReport()
            Grilla.DataSource = If(Report Is Nothing, Nothing, Report.DataSource)
            If Report Is Nothing Then
                Estado.Text = Resources.MissingReportSource
            ElseIf Grilla.Rows.Count = 0 Then
                Estado.Text = Resources.NoPageToDisplay
            Else
                Estado.Text = Grilla.Rows.Count & " filas"
            End If
        End Sub

    End Class

End Namespace
