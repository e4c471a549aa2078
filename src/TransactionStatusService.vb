' Keeps the weekly transaction-status record of an entity, mainly its sales summary status,
' through data-layer queries. A week is looked up by entity, fiscal year and start and end dates,
' either as a DataSet that UpdateByWeek can write back or as TransactionStatus objects. Status
' updates are keyed by fiscal year and period number instead. AuthoriseSales ties these together:
' it finds the week, inserts a record when none exists and otherwise updates the status.
' Exceptions go through the "Service Policy" handler, and when not rethrown they leave the
' starting value of Nothing or -1.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TransactionStatusService
    Public Const WeekSubmitted As String = "Week Submitted"
    Public Const WeekUnauthorised As String = "Week Unauthorised"

    Public Shared Function UpdateSalesSummaryStatus(ByVal entityID As Long, ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal salesSummaryStatus As Integer) As Integer
        Dim iRet as Integer= -1

        Try
            iRet = qryRENVATECTransactionStatus_UpdateSalesSummaryStatus(entityID, fiscalYear, periodNo, salesSummaryStatus, Nothing, 0, False)

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        Return iRet

    End Function


    Public Shared Function GetByWeek(ByVal entityID As Long, ByVal fiscalYear As String, _
            ByVal startDate As Date, ByVal endDate As Date) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ' The table is named "table0", and UpdateByWeek writes back under that same name, so
            ' the two must stay in step.
            ds = qryRENVATECTransactionStatus_GetTransactionByWeek(entityID, fiscalYear, startDate, endDate, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        If DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function 'GetByWeek

	Public Shared Sub Insert(ByVal status As TransactionStatus)
		With status
			' The ID returned by the Insert overload is written back into the passed object, so
			' the caller's instance carries it. If an error is swallowed, that ID is -1.
			.TransactionStatusID = Insert(.EntityID, .EntityTypeID, .OwnerEntityID, .FiscalYear, .StartDate, .EndDate, .PeriodNo, .SalesSummaryStatus)
        End With

	End Sub 'Insert

    Public Shared Function Insert(ByVal entityID As Long, ByVal entityTypeID As Long, ByVal ownerEntityID As Long, ByVal fiscalYear As String, _
                                    ByVal startDate As Date, ByVal endDate As Date, ByVal periodNo As Integer, Optional ByVal salesSummaryStatus As Integer = Integer.MinValue) As Long
        Dim iRet As Long = -1

		Try
            ' When salesSummaryStatus is omitted, the query receives Integer.MinValue unchanged.
            ' The scalar result is returned as a Long.
            iRet = qryRENVATECTransactionStatus_Insert_Scalar(entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, salesSummaryStatus, Nothing)
		
		Catch ex As Exception
			If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
				Throw
			End If
        
        End Try

        Return iRet

    End Function

    Public Shared Function UpdateByWeek(ByVal entityID As Long, ByVal fiscalYear As String, _
            ByVal startDate As Date, ByVal endDate As Date, ByVal ds As DataSet) As Integer
        Dim iRet As Integer = -1

        Try
            ' Expects the DataSet loaded by GetByWeek for the same entity, year and dates, with
            ' its rows in "table0". Returns the query's integer result, or -1 if an error was
            ' swallowed.
            iRet = Update_qryRENVATECTransactionStatus_GetTransactionByWeek(entityID, fiscalYear, _
                startDate, endDate, ds, "table0", Nothing)

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        Return iRet

    End Function

    ''' <summary>
    ''' Gets a transaction status by a given week
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="fiscalYear"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTransactionStatusByWeek(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date) As TransactionStatus
        Dim txnLst As TransactionStatusList = Nothing

        Try
            Using dr As IDataReader = qryRENVATECTransactionStatus_GetTransactionByWeek_Reader(entityID, fiscalYear, startDate, endDate, Nothing)
                txnLst = New TransactionStatusList(dr)
            End Using

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        ' Only the first matching row is returned and any further rows for the week are ignored.
        ' An empty or failed read gives Nothing.
        If txnLst Is Nothing OrElse txnLst.Count = 0 Then
            Return Nothing
        Else
            Return txnLst(0)
        End If
    End Function

    Public Shared Function GetTransactionStatusByEntityList(ByVal entityIdList As String, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date) As TransactionStatusList
        Dim lst As TransactionStatusList = Nothing
        Try
            Using dr As IDataReader = qryRENVATECTransactionStatus_GetTransactionStatusByEntityList_Reader(entityIdList, fiscalYear, startDate, endDate, Nothing)
                lst = New TransactionStatusList(dr)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        ' An empty result becomes Nothing rather than an empty list, so callers must test for
        ' Nothing before iterating.
        If lst Is Nothing OrElse lst.Count = 0 Then
            Return Nothing
        Else
            Return lst
        End If
    End Function

	Public Shared Function AuthoriseSales(ByVal entityID As Long, ByVal fiscalYear As String, ByVal periodStartDate As Date, ByVal periodEndDate As Date, ByVal periodNo As Integer, ByVal newStatus As Integer) As TransactionStatus
		' The lookup matches on the period's start and end dates, but the update below matches on
		' fiscal year and period number, so both must describe the same week.
		Dim txnStatus As TransactionStatus = GetTransactionStatusByWeek(entityID, fiscalYear, periodStartDate, periodEndDate)

		' Insert record if it doesn't exist
		If txnStatus Is Nothing Then
			txnStatus = New TransactionStatus
			txnStatus.EntityID = entityID
			txnStatus.StartDate = periodStartDate
			txnStatus.EndDate = periodEndDate
			txnStatus.FiscalYear = fiscalYear
			txnStatus.PeriodNo = periodNo
            ' A newly created record always starts with status 1; newStatus is applied only on the
            ' update branch.
            txnStatus.SalesSummaryStatus = 1

			With txnStatus
                ' Entity type and owner are copied from the stored entity, so the inserted row
                ' carries the same ownership as its entity.
                Dim owner As Entity = EntityService.GetEntityByEntityID(.EntityID, True)
                .EntityTypeID = owner.EntityTypeID
                .OwnerEntityID = owner.OwnerEntityID
            End With

			Insert(txnStatus)
        Else
            ' Only the stored row changes here; the returned txnStatus still holds the status that
            ' was read before the update.
            Dim sqlRowsAffected = UpdateSalesSummaryStatus(entityID, fiscalYear, periodNo, newStatus)
        End If

        Return txnStatus
    End Function 'AuthoriseSales

End Class
