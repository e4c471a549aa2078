' Finds or creates a transaction variance status row keyed by entity, fiscal year, date range and
' item class, and returns its ID. It follows the same check-then-insert flow as the detail
' service: CheckExists, then Insert on no match, both sharing the optional SqlTransaction.
' "Service Policy" handles the errors.
Imports System.Data.SqlClient
Imports Brinofen.Data
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TransactionVarianceStatusService

    Public Shared Function CheckExistsOrAdd(ByVal entityID As Long, _
                                           ByVal fiscalYear As String, _
                                           ByVal startDate As Date, _
                                           ByVal endDate As Date, _
                                           ByVal periodNo As Integer, _
                                           ByVal itemClassID As Long, _
                                           Optional ByVal transaction As SqlTransaction = Nothing) As Long

        Dim row As DataRow

        ' periodNo is not part of the lookup, so it only takes effect when a new row is inserted.
        row = CheckExists(entityID, fiscalYear, startDate, endDate, itemClassID, transaction)

        If row Is Nothing Then
            Return Insert(entityID, fiscalYear, startDate, endDate, periodNo, itemClassID, transaction)
        End If

        ' A 0 result here is indistinguishable from the 0 that Insert returns when it gets no key
        ' row.
        Return MxDataUtility.LongValue(row("TransactionVarianceStatusId"), 0)

    End Function


    Public Shared Function CheckExists(ByVal entityID As Long, _
                                       ByVal fiscalYear As String, _
                                       ByVal startDate As Date, _
                                       ByVal endDate As Date, _
                                       ByVal itemClassID As Long, _
                                       Optional ByVal transaction As SqlTransaction = Nothing) As DataRow

        Dim ds As DataSet = Nothing

        Try
            ds = Data.TransactionVarianceData.qryMMSTransactionVarianceStatus_CheckExists(entityID, fiscalYear, startDate, endDate, itemClassID, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Nothing means no status row matched, which tells CheckExistsOrAdd to insert one.
        Return ServicesUtility.GetFirstRow(ds)

    End Function

    Public Shared Function Insert(ByVal entityID As Long, _
                                  ByVal fiscalYear As String, _
                                  ByVal startDate As Date, _
                                  ByVal endDate As Date, _
                                  ByVal periodNo As Integer, _
                                  ByVal itemClassID As Long, _
                                  Optional ByVal transaction As SqlTransaction = Nothing) As Long

        Dim ds As DataSet = Nothing

        Try
            ds = Data.TransactionVarianceData.qryMMSTransactionVarianceStatus_Insert_POS2(entityID, fiscalYear, startDate, endDate, periodNo, itemClassID, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' The new ID is read from the "KeyColumn" of the first returned row and stays 0 if the
        ' insert returned no rows or its error was swallowed.
        Dim newID As Long = 0

        Dim row As DataRow = ServicesUtility.GetFirstRow(ds)

        If (Not row Is Nothing) Then
            newID = MxDataUtility.LongValue(row("KeyColumn"), 0)
        End If

        Return newID
    End Function


End Class
