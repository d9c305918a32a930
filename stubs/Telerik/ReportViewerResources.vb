' Stand-in for the texts of Telerik's WinForms report viewer (ReportViewer.Resources), which the
' forms' designers set: they are kept, and the plain viewer shows the two it has a use for.
Namespace Telerik.ReportViewer.WinForms

    ''' <summary>The viewer's texts, as the designers set them.</summary>
    Public Class ReportViewerResources
        Public Property AllFiles As String
        Public Property BackToolTip As String
        Public Property CurrentPageToolTip As String
        Public Property DocumentMapToolTip As String
        Public Property FirstPageToolTip As String
        Public Property ForwardToolTip As String
        Public Property GenericMessageBoxCaption As String
        Public Property LabelOf As String
        Public Property LastPageToolTip As String
        Public Property MissingReportSource As String = "No se ha especificado el origen de la definición de informe."
        Public Property NextPageToolTip As String
        Public Property NoPageToDisplay As String = "No página para mostrar."
        Public Property PageSetupToolTip As String
        Public Property ParametersToolTip As String
        Public Property PreviousPageToolTip As String
        Public Property PrintToolTip As String
        Public Property ProcessingReportMessage As String
        Public Property RefreshToolTip As String
        Public Property ReportParametersEmptyStringError As String
        Public Property ReportParametersInputDataError As String
        Public Property ReportParametersInvalidValueText As String
        Public Property ReportParametersNoValueText As String
        Public Property ReportParametersNullText As String
        Public Property ReportParametersPreviewButtonText As String
        Public Property ReportParametersSelectAllText As String
        Public Property StopProcessing As String
        Public Property StopToolTip As String
        Public Property TotalPagesToolTip As String
        Public Property ZoomToPageWidth As String
        Public Property ZoomToWholePage As String
    End Class

End Namespace
