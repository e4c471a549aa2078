' Wraps the Brinofen.Data.ExceptionData routines as shared service methods for exception records:
' listing them, fetching one by ID, updating, and inserting several kinds of exception rows
' (undefined sales item, training mode, deletions, refunds, closing/opening). Every data call runs
' inside a Try whose Catch passes the error to the Enterprise Library "Service Policy" and
' rethrows only when that policy asks for it; otherwise the method falls through to its default
' result. Dataset readers return Nothing when ServicesUtility rejects the dataset, and writers
' return -1 when the data call never completed. The in-use exception list is cached through
' ServiceCache and reused by CheckIfExceptionInUse. Optional SqlTransaction arguments are
' forwarded so callers can run these writes inside their own transaction.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.Caching
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>
''' All members are Shared and the class declares no fields; the only state kept between calls is
''' the in-use collection held by ServiceCache.
''' </summary>
Public Class ExceptionService


#Region "qryMMSException"
    ''' <summary> 
    ''' Return a dataset of rows which represent the list all call.. 
    ''' </summary> 
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ListAll() As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.ExceptionData.qryMMSException_ListAll("tbException")
        Catch ex As Exception
            ' HandleException runs the named policy's handlers and returns True when the policy
            ' wants the exception rethrown; a bare Throw keeps the original stack trace. When it
            ' returns False, ds stays Nothing and the check below decides the result.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try ' ex 
        ' A dataset that fails ServicesUtility.DataSetValid, including the Nothing left by a
        ' swallowed error, reaches the caller as Nothing rather than as an empty dataset.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function ' ListAll 
#End Region ' qryMMSException 
#Region "qryMMSException_GetByExceptionID"
    ''' <summary> 
    ''' Returns a single DataRow, given one or more valid keys.. 
    ''' </summary> 
    ''' <param name="exceptionID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetByExceptionID(ByVal exceptionID As Long) As DataRow
        ' Goes through ListByExceptionID so the same error policy and validity check apply; if
        ' several rows come back, only the first row of the first table is returned.
        Dim ds As DataSet = ListByExceptionID(exceptionID)
        ' Nothing covers a failed lookup, an invalid dataset and a valid dataset with no rows
        ' alike, so callers cannot tell these cases apart.
        If ServicesUtility.DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function ' GetByExceptionID 

    ''' <summary> 
    ''' Returns one or more rows, given one or more valid keys.. 
    ''' </summary> 
    ''' <param name="exceptionID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ListByExceptionID(ByVal exceptionID As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.ExceptionData.qryMMSException_GetByExceptionID(exceptionID, "tbException")
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try ' ex 
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function ' ListByExceptionID 
    ''' <summary>
    ''' Uses the same GetByExceptionID query name and tbException table name as ListByExceptionID.
    ''' As a Sub it returns nothing, so a failure that the policy swallows leaves no trace for the
    ''' caller.
    ''' </summary>
    Public Shared Sub UpdateByExceptionID(ByVal exceptionID As Long, ByVal ds As DataSet)
        Try
            Brinofen.Data.ExceptionData.Update_qryMMSException_GetByExceptionID(exceptionID, ds, "tbException")
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try ' ex 
    End Sub ' UpdateByExceptionID 
#End Region ' qryMMSException_GetByExceptionID 

    ''' <summary>
    ''' Same read pattern as ListAll: error policy first, then Nothing for any dataset that fails
    ''' the validity check.
    ''' </summary>
    Public Shared Function ListForReportGeneration() As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.ExceptionData.qryMMSException_ListForReportGeneration("tbException")
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Every argument, including the optional transaction, is forwarded unchanged and in order to
    ''' the data layer's insert routine.
    ''' </summary>
    Public Shared Function InsertUndefinedItem(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal periodNo As Integer, ByVal polledDate As DateTime, ByVal polledAmount As Double, ByVal pollCount As Double, ByVal pollItem As String, ByVal pollItemID As Long, ByVal registerNumber As Long, ByVal pOSTransactionID As Long, ByVal transactionSalesItemID As Long, ByVal priceLevel As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        ' -1 remains the result when the data call throws and the policy swallows the exception.
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = Brinofen.Data.ExceptionData.qryMMSExceptionUndefinedSalesItem_Insert(entityID, fiscalYear, startDate, endDate, periodNo, polledDate, polledAmount, pollCount, pollItem, pollItemID, registerNumber, pOSTransactionID, transactionSalesItemID, priceLevel, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try ' ex 
        Return rowsAffected
    End Function

    Public Shared Function ListAllInUse(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As POSExceptionCollection
        Dim returnCollection As POSExceptionCollection = Nothing
        Dim cachedCollection As POSExceptionCollection = Nothing

        'Stored Procedure doesn’t use any parameters, so we will use “” for the key
        Const key As String = ""
        Try

            ' On a cache hit the database is not queried, so the transaction argument is not used
            ' at all.
            cachedCollection = ServiceCache.GetPOSExceptions(key)

            If cachedCollection Is Nothing Then

                ' Using disposes the reader as soon as the collection constructor has returned.
                Using reader As IDataReader = Brinofen.Data.ExceptionData.qryMMSException_ListInUse_Reader(transaction)
                    returnCollection = New POSExceptionCollection(reader)
                End Using

                ' Absolute expiry 60 minutes after the insert, in UTC, with no sliding window: an
                ' entry cached at 10:00 UTC drops out at 11:00 even if it is read every minute, so
                ' changes to in-use exceptions can take up to an hour to show here.
                ServiceCache.InsertPOSExceptions(returnCollection, Nothing, DateTime.UtcNow.AddMinutes(60), Cache.NoSlidingExpiration, key)

            Else
                returnCollection = cachedCollection
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try ' ex 
        Return returnCollection

    End Function

    Public Shared Function CheckIfExceptionInUse(ByVal exceptionCode As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        Try
            Dim exceptionCollection As POSExceptionCollection = ListAllInUse(transaction)
            ' Membership is decided by the collection's Contains on the code string; matching
            ' details such as case are left to POSExceptionCollection.
            Return exceptionCollection.Contains(exceptionCode)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
            ' Reached only when the policy swallows an exception, so an error is reported as the
            ' code not being in use.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The training mode, deletion-before, deletion-after and refund inserts share this parameter
    ''' list and differ only in the data routine they call; each forwards its arguments in order and
    ''' returns the data layer's row count, or -1 after a swallowed error.
    ''' </summary>
    Public Shared Function ExceptionTrainingMode_Insert(
                ByVal entityID As Long,
                ByVal fiscalYear As String,
                ByVal startDate As DateTime,
                ByVal endDate As DateTime,
                ByVal periodNo As Integer,
                ByVal registerNumber As Integer,
                ByVal polledDate As DateTime,
                ByVal polledAmount As Double,
                ByVal clerkID As Long,
                ByVal clerkName As String,
                ByVal polledCount As Double,
     Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = Brinofen.Data.ExceptionData.qryMMSExceptionTrainingMode_Insert(entityID, fiscalYear, startDate, endDate, periodNo, registerNumber, polledDate, polledAmount, clerkID, clerkName, polledCount, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try ' ex 
        Return rowsAffected
    End Function

    ''' <summary>
    ''' Same shape as ExceptionTrainingMode_Insert, writing through the deletion-before insert
    ''' routine.
    ''' </summary>
    Public Shared Function ExceptionDeletionBefore_Insert(
                ByVal entityID As Long,
                ByVal fiscalYear As String,
                ByVal startDate As DateTime,
                ByVal endDate As DateTime,
                ByVal periodNo As Integer,
                ByVal registerNumber As Integer,
                ByVal polledDate As DateTime,
                ByVal polledAmount As Double,
                ByVal clerkID As Long,
                ByVal clerkName As String,
                ByVal polledCount As Double,
     Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = Brinofen.Data.ExceptionData.qryMMSExceptionDeletionBefore_Insert(entityID, fiscalYear, startDate, endDate, periodNo, registerNumber, polledDate, polledAmount, clerkID, clerkName, polledCount, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try ' ex 
        Return rowsAffected
    End Function

    ''' <summary>
    ''' Same shape as ExceptionTrainingMode_Insert, writing through the deletion-after insert
    ''' routine.
    ''' </summary>
    Public Shared Function ExceptionDeletionAfter_Insert(
                ByVal entityID As Long,
                ByVal fiscalYear As String,
                ByVal startDate As DateTime,
                ByVal endDate As DateTime,
                ByVal periodNo As Integer,
                ByVal registerNumber As Integer,
                ByVal polledDate As DateTime,
                ByVal polledAmount As Double,
                ByVal clerkID As Long,
                ByVal clerkName As String,
                ByVal polledCount As Double,
     Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = Brinofen.Data.ExceptionData.qryMMSExceptionDeletionAfter_Insert(entityID, fiscalYear, startDate, endDate, periodNo, registerNumber, polledDate, polledAmount, clerkID, clerkName, polledCount, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try ' ex 
        Return rowsAffected
    End Function

    ''' <summary>
    ''' Same shape as ExceptionTrainingMode_Insert, writing through the refund insert routine.
    ''' </summary>
    Public Shared Function ExceptionRefund_Insert(
                ByVal entityID As Long,
                ByVal fiscalYear As String,
                ByVal startDate As DateTime,
                ByVal endDate As DateTime,
                ByVal periodNo As Integer,
                ByVal registerNumber As Integer,
                ByVal polledDate As DateTime,
                ByVal polledAmount As Double,
                ByVal clerkID As Long,
                ByVal clerkName As String,
                ByVal polledCount As Double,
     Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = Brinofen.Data.ExceptionData.qryMMSExceptionRefund_Insert(entityID, fiscalYear, startDate, endDate, periodNo, registerNumber, polledDate, polledAmount, clerkID, clerkName, polledCount, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try ' ex 
        Return rowsAffected
    End Function

    ''' <summary>
    ''' Unlike the other exception inserts, this one takes no period number or date range, only one
    ''' polled date and amount for a register and clerk.
    ''' </summary>
    Public Shared Function ExceptionClosingOpening_Insert(
                ByVal entityID As Long,
                ByVal fiscalYear As String,
                ByVal registerNumber As Integer,
                ByVal polledDate As DateTime,
                ByVal polledAmount As Double,
                ByVal clerkID As Long,
                ByVal clerkName As String,
     Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = Brinofen.Data.ExceptionData.qryMMSExceptionClosingOpening_Insert(entityID, registerNumber, polledDate, polledAmount, clerkID, clerkName, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try ' ex 
        Return rowsAffected
    End Function

    ''' <summary>
    ''' Names the entity and register, passes separate closing and opening polled dates with a
    ''' single amount, and leaves the choice of rows to update to the data routine.
    ''' </summary>
    Public Shared Function ExceptionClosingOpening_Update(
                ByVal entityID As Long,
                ByVal registerNumber As Integer,
                ByVal polledDateClosing As DateTime,
                ByVal polledDateOpening As DateTime,
                ByVal pollAmount As Double,
                ByVal clerkID As Long,
                ByVal clerkName As String,
     Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim rowsAffected As Integer = -1
        Try
            ' The data layer's affected-row count is passed straight back, so the caller sees 0
            ' when nothing was changed and -1 only after a swallowed error.
            rowsAffected = Brinofen.Data.ExceptionData.qryMMSExceptionClosingOpening_Update(entityID, registerNumber, polledDateClosing, polledDateOpening, pollAmount, clerkID, clerkName, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try ' ex 
        Return rowsAffected
    End Function


End Class ' ExceptionService 
