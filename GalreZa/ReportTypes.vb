Namespace GalreZa

    ''' <summary>
    ''' XSL_EMAIL is 0 and EXCEL is 1.
    ''' </summary>
    Public Enum ReportType
        XSL_EMAIL
        EXCEL
        ' The names ReportForm uses for the same values.
        MailReport = XSL_EMAIL
        ExcelReport = EXCEL
    End Enum

    ''' <summary>
    ''' All three totals are strings, and they are Nothing in a new value.
    ''' </summary>
    Public Structure ReportTotal
        Public Estimated As String
        Public Actual As String
        Public Remainder As String
    End Structure

    Public Enum ExcelReportName
        Excel_Timeline_Report
        Excel_GraphEmployeeHours_Report
        Excel_GraphProjectHours_Report
        ' The names ReportForm uses for the same values.
        Timeline = Excel_Timeline_Report
        GraphEmployeeHours = Excel_GraphEmployeeHours_Report
        GraphProjectHours = Excel_GraphProjectHours_Report
    End Enum

End Namespace
