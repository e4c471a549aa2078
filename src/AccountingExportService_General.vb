' Two lookups used around the export: the entities that fall within an export's entity list, and a
' DataSet of unconfirmed reconciliation counts.
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

Partial Public Class AccountingExportService

    ''' <summary>
    ''' Returns the entities from entityList that the query finds for this export and accounting
    ''' system. It returns Nothing when the exception policy swallows a failure. The inventory
    ''' export walks this list one store at a time.
    ''' </summary>
    Public Shared Function ListEntityListInExport(ByVal exportEntityID As Int64, ByVal accSystemId As Long, ByVal entityList As String) As SimpleEntityList
        Dim list As SimpleEntityList = Nothing

        Try
            Using reader As IDataReader = AccountingExportData.qryMMSExportEntityAccSystemAccountClass_ListEntityListInExport_Reader(exportEntityID, accSystemId, entityList, Nothing)
                list = New SimpleEntityList(reader, True)
            End Using
        Catch ex As System.Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return list
    End Function

    ''' <summary>
    ''' Queries unconfirmed reconciliation counts for the entity ID list and date range into the
    ''' table "table0". It returns Nothing whenever the DataSet fails ServicesUtility.DataSetValid.
    ''' </summary>
    Public Shared Function GetUnconfirmedReconCount(ByVal entityIDList As String, ByVal fromDate As Date, ByVal toDate As Date) As DataSet


        Dim dsResults As DataSet = Nothing

        Try
            dsResults = AccountingExportData.qryMMSAccountingExport_GetUnconfirmedReconCount(entityIDList,
                                                                                             fromDate,
                                                                                             toDate,
                                                                                             "table0",
                                                                                             Nothing,
                                                                                             Nothing,
                                                                                             0,
                                                                                             False)

        Catch ex As System.Exception

            ' The exception is rethrown only when the policy asks for it. Otherwise dsResults
            ' stays Nothing before the validity check.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        If ServicesUtility.DataSetValid(dsResults) Then
            Return dsResults
        Else
            Return Nothing
        End If


    End Function
End Class
