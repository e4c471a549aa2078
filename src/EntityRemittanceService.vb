' Stores, finds and deletes an entity's remittance records for a date period, passing each
' record's fields or keys to one matching EntityRemittanceData query. Every call to
' EntityRemittanceData is wrapped the same way: an exception goes to the "Service Policy"
' exception policy and is rethrown only when that policy asks. Otherwise the method returns its
' default, which is -1 for writes and Nothing for reads. Reads build business objects from a data
' reader that the Using block closes afterwards. GetByEntityIDAndPeriodCreateIfNotExists combines
' a lookup with an insert, while UpdateTotals changes the object in memory only.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


Public Class EntityRemittanceService
    Public Shared Function Insert(ByVal entityRemittance As BusinessObjects.EntityRemittance, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' Stays -1 when the query throws and the policy does not ask for a rethrow.
        Dim functionReturnValue As Integer = -1
        Try
            With entityRemittance
                functionReturnValue = EntityRemittanceData.qryRENVATECEntityRemittance_Insert(.EntityID, .StartDate, .EndDate, .FeesAuthorised, .InvoicesAuthorised, .PaymentAuthorised, .FeeTotal, .InvoiceTotal, .TotalDue, .PaymentAmount, transaction:=transaction)
            End With
        Catch ex As Exception
            ' HandleException returning True means the policy wants the error rethrown, and a bare
            ' Throw keeps the original stack trace.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return functionReturnValue
    End Function
    Public Shared Function GetByEntityIDAndPeriodCollection(ByVal entityIds As String, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal fiscalYear As String) As EntityRemittanceCollection
        ' Stays Nothing if the query throws and the policy swallows the exception.
        Dim theEntityRemittanceCollection As EntityRemittanceCollection = Nothing
        Try
            ' entityIds goes to the query unchanged, so its list format is not checked here.
            Using dr As IDataReader = EntityRemittanceData.qryRENVATECEntityRemittance_GetByEntityIDListAndPeriod_Reader(entityIds, startDate, endDate, fiscalYear)
                ' The collection must read its rows here, while the reader is still open, because
                ' End Using closes it.
                theEntityRemittanceCollection = New EntityRemittanceCollection(dr, True)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return theEntityRemittanceCollection
    End Function

    Public Shared Function GetByEntityIDAndPeriod(ByVal entityID As Int64, ByVal startDate As DateTime, ByVal endDate As DateTime) As EntityRemittance
        Dim theEntityRemittance As EntityRemittance = Nothing
        Try
            Using dr As IDataReader = EntityRemittanceData.qryRENVATECEntityRemittance_GetByEntityIDAndPeriod_Reader(entityID, startDate, endDate)
                ' Only the first row is used, and an empty result leaves the return value as
                ' Nothing.
                If dr.Read Then
                    theEntityRemittance = New EntityRemittance(dr, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return theEntityRemittance
    End Function
    Public Shared Function GetLastKnownForEntityID(ByVal entityID As Int64) As EntityRemittance
        Dim theEntityRemittance As EntityRemittance = Nothing
        Try
            ' As in GetByEntityIDAndPeriod, only the first row is read, and no row yields Nothing.
            Using dr As IDataReader = EntityRemittanceData.qryRENVATECEntityRemittance_GetLastKnownPeriodByEntityID_Reader(entityID)
                If dr.Read Then
                    theEntityRemittance = New EntityRemittance(dr, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return theEntityRemittance
    End Function
    ''' <summary>
    ''' Sets TotalDue and PaymentAmount from the summary of remittanceItemList but does not save
    ''' them. There is no exception policy here, so errors from the summary call reach the caller.
    ''' </summary>
    Public Shared Sub UpdateTotals(ByVal entityRemittance As EntityRemittance, ByVal remittanceItemList As TransactionEntityPaymentSummaryCollection)

        With entityRemittance
            Dim summary As TransactionEntityPaymentSummary = TransactionEntityPaymentSummaryService.GetPaymentSummaryTotal(remittanceItemList)
            .TotalDue = summary.TotalDue
            .PaymentAmount = summary.PayAmount
        End With

    End Sub


    Public Shared Function InsertUpdate(ByVal entityRemittance As EntityRemittance, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim functionReturnValue As Integer = -1
        Try
            With entityRemittance
                ' Sends the same fields as Insert. Whether an existing row is updated is left to
                ' the query.
                functionReturnValue = EntityRemittanceData.qryRENVATECEntityRemittance_InsertUpdate(.EntityID, .StartDate, .EndDate, .FeesAuthorised, .InvoicesAuthorised, .PaymentAuthorised, .FeeTotal, .InvoiceTotal, .TotalDue, .PaymentAmount, transaction:=transaction)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return functionReturnValue
    End Function
    Public Shared Function Delete(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim functionReturnValue As Integer = -1
        Try
            ' The transaction is passed positionally here, unlike the named argument used by
            ' Insert and InsertUpdate.
            functionReturnValue = EntityRemittanceData.qryRENVATECEntityRemittance_Delete(entityID, startDate, endDate, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return functionReturnValue
    End Function

    Public Shared Function GetByEntityIDAndPeriodCreateIfNotExists(ByVal entityID As Int64, ByVal startDate As DateTime, ByVal endDate As DateTime) As EntityRemittance
        Dim theEntityRemittance As EntityRemittance
        ' A lookup that failed and was swallowed also returns Nothing, so it leads to an insert
        ' too.
        theEntityRemittance = GetByEntityIDAndPeriod(entityID, startDate, endDate)
        If theEntityRemittance Is Nothing Then
            'create one
            theEntityRemittance = New EntityRemittance(entityID, startDate, endDate, False, False, False)
            ' Runs outside any transaction, and Insert's returned value is not read, so the new
            ' in-memory object is returned either way.
            Insert(theEntityRemittance)
        End If
        Return theEntityRemittance
    End Function
   
End Class
