' Stand-in for Telerik Reporting's report class (Telerik.Reporting.Report), which is not served
' here: a report holds the rows it shows (DataSource); the viewer shows them in a grid.
Namespace Telerik.Reporting

    ''' <summary>The base of the program's reports: the rows that CargarDatos leaves in DataSource.</summary>
    Public Class Report

        ''' <summary>The report's rows (a DataTable or a list), shown by the viewer as they are.</summary>
        Public Property DataSource As Object
        ''' <summary>The name a printed or saved copy takes (the window's title here).</summary>
        Public Property DocumentName As String = ""

    End Class

End Namespace
