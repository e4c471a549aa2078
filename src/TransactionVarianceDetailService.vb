' Finds or creates a transaction variance detail row keyed by entity, fiscal year, date range and
' sales item, and returns its ID. CheckExistsOrAdd calls CheckExists first and falls back to
' Insert only when no row comes back. It passes the same optional SqlTransaction to both calls, so
' they can run inside the caller's transaction. Errors go through the "Service Policy" handler,
' and a swallowed error shows up as a missing row or an ID of 0.
Imports System.Data.SqlClient
Imports Brinofen.Data
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


Public Class TransactionVarianceDetailService

    Public Shared Function CheckExistsOrAdd(ByVal entityID As Long, _
                                       ByVal fiscalYear As String, _
                                       ByVal startDate As Date, _
                                       ByVal endDate As Date, _
                                       ByVal periodNo As Integer, _
                                       ByVal salesItemID As Long, _
                                       ByVal itemClassID As Long, _
                                       ByVal salesUnit As String, _
                                       ByVal salesUnitAmount As Double, _
                                       Optional ByVal transaction As SqlTransaction = Nothing) As Long


        Dim row As DataRow

        ' periodNo, itemClassID, salesUnit and salesUnitAmount are not part of the lookup, so an
        ' existing row is reused even when those values differ from the ones given.
        row = CheckExists(entityID, fiscalYear, startDate, endDate, salesItemID, transaction)

        If row Is Nothing Then
            Return Insert(entityID, fiscalYear, startDate, endDate, periodNo, salesItemID, itemClassID, salesUnit, salesUnitAmount, transaction)
        End If

        ' LongValue is given 0 as its fallback, the same value Insert returns when no key row
        ' comes back.
        Return MxDataUtility.LongValue(row("TransactionVarianceDetailId"), 0)

    End Function


    Public Shared Function CheckExists(ByVal entityID As Long, _
                                       ByVal fiscalYear As String, _
                                       ByVal startDate As Date, _
                                       ByVal endDate As Date, _
                                       ByVal salesItemID As Long, _
                                       Optional ByVal transaction As SqlTransaction = Nothing) As DataRow

        Dim ds As DataSet = Nothing

        Try
            ds = Data.TransactionVarianceData.qryMMSTransactionVarianceDetail_CheckExists(entityID, fiscalYear, startDate, endDate, salesItemID, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Only the first matching row is used, and Nothing tells CheckExistsOrAdd that no match
        ' exists.
        Return ServicesUtility.GetFirstRow(ds)

    End Function

    Public Shared Function Insert(ByVal entityID As Long, _
                                  ByVal fiscalYear As String, _
                                  ByVal startDate As Date, _
                                  ByVal endDate As Date, _
                                  ByVal periodNo As Integer, _
                                  ByVal salesItemID As Long, _
                                  ByVal itemClassID As Long, _
                                  ByVal salesUnit As String, _
                                  ByVal salesUnitAmount As Double, _
                                  Optional ByVal transaction As SqlTransaction = Nothing) As Long

        Dim ds As DataSet = Nothing

        Try
            ds = Data.TransactionVarianceData.qryMMSTransactionVarianceDetail_Insert_POS2(entityID, fiscalYear, startDate, endDate, periodNo, salesItemID, itemClassID, salesUnit, salesUnitAmount, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' The new key arrives as a result-set column named "KeyColumn", not as a return value. It
        ' stays 0 when no row came back, for example after a swallowed exception.
        Dim newID As Long = 0

        Dim row As DataRow = ServicesUtility.GetFirstRow(ds)

        If (Not row Is Nothing) Then
            newID = MxDataUtility.LongValue(row("KeyColumn"), 0)
        End If

        Return newID
    End Function

End Class
