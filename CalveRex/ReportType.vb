Option Strict On
Option Explicit On

Namespace CalveRex
    ''' <summary>
    ''' Members take values from their order, so XSL_EMAIL is 0 and EXCEL is 1.
    ''' </summary>
    Public Enum ReportType
        XSL_EMAIL
        EXCEL
    End Enum
End Namespace
