''' <summary>
''' Base of the calculation: the report type chosen in the main window.
''' </summary>
Public MustInherit Class clsCalc_base

    Public m_ReportType As enumReportType = enumReportType.eRapport

    Public MustOverride Sub Calc()

End Class
