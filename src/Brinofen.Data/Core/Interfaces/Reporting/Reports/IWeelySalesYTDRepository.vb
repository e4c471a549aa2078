Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data.Core.Interfaces.Reporting.Reports

    Public Interface IWeelySalesYTDRepository
        ''' <summary>
        ''' entityID is typed Object in the first two methods, so any value compiles;
        ''' GetWeeklySalesYTDList instead takes several entity ids packed into one string.
        ''' </summary>
        Function GetCOGSList(ByVal entityID As Object, ByVal fiscalYear As String, ByVal periodNo As Integer) As BusinessObjects.Reporting.WeeklyDataList
        Function GetCurrentPeriodNo(ByVal entityID As Object) As Integer
        Function GetWeeklySalesYTDList(ByVal multipleEntityIDs As String, ByVal fiscalYear As String, ByVal submittedOnly As Integer) As Brinofen.BusinessObjects.Reporting.WeeklySalesYTDList
    End Interface

End Namespace
