Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Core.Interfaces.Reporting.Reports

Namespace Global.Brinofen.Data.Core.Reporting.Reports

    Partial Public Class WeelySalesYTDRepository
        Implements IWeelySalesYTDRepository

        ''' <summary>
        ''' Serves the weekly sales year-to-date reports with three reads: a current period number
        ''' for an entity, a COGS list for a fiscal year and period, and a year-to-date list
        ''' covering several entities at once. The Integer returned by GetCurrentPeriodNo matches
        ''' the periodNo argument of GetCOGSList, so the two calls can be chained. In both
        ''' single-entity methods entityID is typed Object and is forwarded unchanged.
        ''' </summary>
        Public Function GetCOGSList(ByVal entityID As Object, ByVal fiscalYear As String, ByVal periodNo As Integer) As BusinessObjects.Reporting.WeeklyDataList Implements IWeelySalesYTDRepository.GetCOGSList
            Using reader As IDataReader = DataUtility.ExecuteReader("WeelySalesYTD_GetCOGSList", RepositoryMapper.Parameters("entityID,fiscalYear,periodNo", entityID, fiscalYear, periodNo))
                Return RepositoryMapper.ReadList(Of BusinessObjects.Reporting.WeeklyDataList)(reader)
            End Using
        End Function

        Public Function GetCurrentPeriodNo(ByVal entityID As Object) As Integer Implements IWeelySalesYTDRepository.GetCurrentPeriodNo
            ' CInt yields 0 when the scalar is Nothing and throws InvalidCastException on DBNull.
            Return CInt(DataUtility.ExecuteScalar("WeelySalesYTD_GetCurrentPeriodNo", RepositoryMapper.Parameters("entityID", entityID)))
        End Function

        Public Function GetWeeklySalesYTDList(
            ByVal multipleEntityIDs As String,
            ByVal fiscalYear As String,
            ByVal submittedOnly As Integer) As Brinofen.BusinessObjects.Reporting.WeeklySalesYTDList Implements IWeelySalesYTDRepository.GetWeeklySalesYTDList
            ' multipleEntityIDs is a single String, so several ids must be joined together by the
            ' caller. submittedOnly is sent as an Integer, not a Boolean.
            Using reader As IDataReader = DataUtility.ExecuteReader("WeelySalesYTD_GetWeeklySalesYTDList", RepositoryMapper.Parameters(
                "multipleEntityIDs,fiscalYear,submittedOnly",
                multipleEntityIDs, fiscalYear, submittedOnly))
                Return RepositoryMapper.ReadList(Of Brinofen.BusinessObjects.Reporting.WeeklySalesYTDList)(reader)
            End Using
        End Function
    End Class

End Namespace
