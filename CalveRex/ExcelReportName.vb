Option Strict On
Option Explicit On

Namespace CalveRex
    ''' <summary>
    ''' Values follow declaration order from zero, so inserting a member renumbers those after it.
    ''' </summary>
    Public Enum ExcelReportName
        Excel_Timeline_Report
        Excel_GraphEmployeeHours_Report
        Excel_GraphProjectHours_Report
    End Enum
End Namespace
