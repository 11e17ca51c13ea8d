''' <summary>The order a report's rows come in (ReportSortOrder: 0 ascending, 1 descending).</summary>
Public Enum ReportSortOrderEnum
    Ascending = 0
    Descending = 1
End Enum
