Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Inventory.Reporting

Namespace Global.Brinofen.Data.Core.Interfaces.Reporting.Reports

    Public Interface IUPTComparisonRepository
        ''' <summary>
        ''' fiscalYear is a string and itemList is a single string, so callers pack several items
        ''' into one value.
        ''' </summary>
        Function GetUPTPerEntityList(ByVal entityId As Long, ByVal fiscalYear As String, ByVal month As Integer, ByVal itemList As String) As WeeklyUsageByMonthList
    End Interface

End Namespace
