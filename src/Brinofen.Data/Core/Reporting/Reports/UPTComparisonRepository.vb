Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Inventory.Reporting
Imports Brinofen.Data.Core.Interfaces.Reporting.Reports

Namespace Global.Brinofen.Data.Core.Reporting.Reports

    Partial Public Class UPTComparisonRepository
        Implements IUPTComparisonRepository

        ''' <summary>
        ''' Loads rows for one entity, fiscal year and month into a WeeklyUsageByMonthList. itemList
        ''' travels as a single String, so any format the command expects for several items has to
        ''' be built by the caller. The reader is disposed once ReadList returns.
        ''' </summary>
        Public Function GetUPTPerEntityList(
            ByVal entityId As Long,
            ByVal fiscalYear As String,
            ByVal month As Integer,
            ByVal itemList As String) As WeeklyUsageByMonthList Implements IUPTComparisonRepository.GetUPTPerEntityList
            Using reader As IDataReader = DataUtility.ExecuteReader("UPTComparison_GetUPTPerEntityList", RepositoryMapper.Parameters("entityId,fiscalYear,month,itemList", entityId, fiscalYear, month, itemList))
                Return RepositoryMapper.ReadList(Of WeeklyUsageByMonthList)(reader)
            End Using
        End Function
    End Class

End Namespace
