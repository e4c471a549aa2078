' Wraps the purchase journal stored-procedure calls in TransactionPurchaseJournalData behind
' shared methods. Each method routes any exception through the "Service Policy" exception policy
' and rethrows only when that policy asks for it. When an exception is swallowed, the integer
' methods return -1 and the DataSet methods return Nothing. RegenAndRecreate ties the pieces
' together: it regenerates the journal for a period, then reads the entity and its accounting
' settings. From those settings it chooses between the plain receive-log update and the one that
' also supplies GST and payables accounts and a tax rate. The export methods list, record and
' count journal exports per entity and accounting system name.
Imports Brinofen.Data
Imports MMS.Utilities.Data
Imports MMS.Utilities
Imports System

Public Class TransactionPurchaseJournalService

	'Regen all transactionPurchaseJournal data for a specified date range
	Public Shared Function Regen(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal periodNo As Integer,
															 ByVal invoiceDateStart As DateTime, invoiceDateEnd As DateTime) As Integer
		' Stays -1 when the data call throws and the policy swallows the exception, so callers can
		' tell a handled failure apart from the procedure's own result.
		Dim returnValue As Integer = -1
		Try
			returnValue = TransactionPurchaseJournalData.qryMMSTransactionPurchaseJournal_Regen(entityID, fiscalYear, startDate, endDate, periodNo,
																																													invoiceDateStart, invoiceDateEnd)
		Catch ex As Exception
			' HandleException returns True when the policy wants the caller to see the error, and
			' Throw then rethrows the original exception with its stack trace; otherwise execution
			' falls through to the Return below with the default value.
			If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return returnValue
	End Function

	'Update Purchase From Receive Log for a date range
	Public Shared Function UpdatePurchaseFromReceiveLog(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal periodNo As Integer) As Integer
		Dim returnValue As Integer = -1
		Try
			' Passes only the entity, fiscal year, period and date range; no account codes or tax
			' settings are given, unlike UpdatePurchaseFromReceiveLogWithAccounts.
			returnValue = TransactionPurchaseJournalData.qryMMSTransactionPurchaseJournal_UpdatePurchaseFromReceiveLog(
																		entityID, fiscalYear, startDate, endDate, periodNo)
		Catch ex As Exception
			If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return returnValue
	End Function

	'Update Purchase From Receive Log for a date range
	Public Shared Function UpdatePurchaseFromReceiveLogWithAccounts(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal periodNo As Integer,
																																	ByVal accSystemID As Long, ByVal gSTPayableACC As String, ByVal accountsPayableACC As String, ByVal taxClass As String, ByVal taxFreeClass As String, ByVal taxRate As Double,
																																	ByVal gSTPayableAccClass As String, ByVal accountsPayableAccClass As String) As Integer
		Dim returnValue As Integer = -1
		Try
			' The account codes, classes and tax rate are passed through unchanged.
			' RegenAndRecreate reads them from the entity's accounting-system row and from the
			' matching tax code row.
			returnValue = TransactionPurchaseJournalData.qryMMSTransactionPurchaseJournal_UpdatePurchaseFromReceiveLogWithAccounts(
																																		entityID, fiscalYear, startDate, endDate, periodNo,
																																		accSystemID, gSTPayableACC, accountsPayableACC, taxClass, taxFreeClass, taxRate,
																																		gSTPayableAccClass, accountsPayableAccClass)
		Catch ex As Exception
			If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return returnValue
	End Function

	''' <summary>
	''' Regenerates the journal, then updates it from the receive log, picking the update from the
	''' entity's settings. Regen's own result is discarded. Exceptions from the entity, account and
	''' tax lookups are not caught in this method, so they reach the caller directly rather than
	''' going through the policy.
	''' </summary>
	Public Shared Function RegenAndRecreate(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal periodNo As Integer,
																					ByVal invoiceDateStart As DateTime, invoiceDateEnd As DateTime) As Integer
		'Fix for MX-8295 Call Regen Directly from Stored Proc
		Regen(entityID, fiscalYear, startDate, endDate, periodNo, invoiceDateStart, invoiceDateEnd)

		'get the entity row to determine whether the entity will have purchase journals created (based on unprocessed, but that proc gets called before this method)
		Dim dr As DataRow = EntityService.GetByEntityID_Row(entityID)

		Dim returnvalue As Integer
		' Both settings are converted through MxDataUtility, and the branch below depends only on
		' these converted values.
		Dim purchaseJournalEntity As Integer = MxDataUtility.IntegerValue(dr("PurchaseJournal"))
		Dim accSystemID As Long = MxDataUtility.LongValue(dr("AccSystemID"))
		'fix for JIRA MX-7974
		If ((purchaseJournalEntity = 1) And (accSystemID > 0)) Then

			' if purchase journals being created then call the purchase journal stored proc to update GST & Accounts data.

			'get the accsystem row too to get the fields required for parameters
			Dim dr2 As DataRow = EntityAccService.GetByEntityIDAccSystemID(entityID, accSystemID)
			'get the class row from the tax table via the accsystem tax class
			Dim taxRow As DataRow = TaxCodeService.GetByAccSystemIDTaxClass(accSystemID, MxDataUtility.StringValue(dr2("TaxClass")))

			' Reached only when PurchaseJournal is 1 and AccSystemID is above 0. For example,
			' PurchaseJournal 1 with AccSystemID 0 takes the plain update below instead. The tax
			' rate comes from the Tax column of the tax code row found by the accounting system's
			' TaxClass. That same TaxClass is also passed as the taxed class.
			UpdatePurchaseFromReceiveLogWithAccounts(entityID, fiscalYear, startDate, endDate, periodNo,
																							 accSystemID, MxDataUtility.StringValue(dr2("GSTPayableACC")), MxDataUtility.StringValue(dr2("AccountsPayableACC")),
																							 MxDataUtility.StringValue(dr2("TaxClass")), MxDataUtility.StringValue(dr2("TaxFreeClass")), MxDataUtility.DoubleValue(taxRow("Tax")),
																							 MxDataUtility.StringValue(dr2("GSTPayableAccClass")), MxDataUtility.StringValue(dr2("AccountsPayableAccClass")))
		Else
			' Unlike the accounts path, this update receives the invoice date range rather than
			' startDate and endDate.
			UpdatePurchaseFromReceiveLog(entityID, fiscalYear, invoiceDateStart, invoiceDateEnd, periodNo)
		End If

		Return returnvalue
	End Function

   ''' <summary>
   ''' Returns Nothing both when the DataSet fails ServicesUtility.DataSetValid and when the policy
   ''' swallowed an exception, so callers must check for Nothing before reading tables.
   ''' </summary>
   Public Shared Function GetListPurchaseToExportByDate_MYOB(ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime) As DataSet
       Dim dsReturn As DataSet = Nothing
       Try
           dsReturn = TransactionPurchaseJournalData.qryMMSTransactionPurchaseJournal_ListPurchaseToExportByDate_MYOB(entityID, startDate, endDate)
       Catch ex As Exception
           If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
               Throw
           End If
       End Try

       If ServicesUtility.DataSetValid(dsReturn) Then
           Return dsReturn
       Else
           Return Nothing
       End If
   End Function

   ''' <summary>
   ''' Same pattern as the MYOB export list above, using the IncludeSplits query for the same entity
   ''' and date range.
   ''' </summary>
   Public Shared Function GetListPurchaseToExportByDate_IncludeSplits(ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime) As DataSet
       Dim dsReturn As DataSet = Nothing
       Try
           dsReturn = TransactionPurchaseJournalData.qryMMSTransactionPurchaseJournal_ListPurchaseToExportByDate_IncludeSplits(entityID, startDate, endDate)
       Catch ex As Exception
           If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
               Throw
           End If
       End Try

       If ServicesUtility.DataSetValid(dsReturn) Then
           Return dsReturn
       Else
           Return Nothing
       End If
   End Function

   ''' <summary>
   ''' Records an export covering the journal IDs from startTransactionPurchaseJournalID to
   ''' endTransactionPurchaseJournalID under the given accounting system name. Returns -1 if the
   ''' policy swallows an exception.
   ''' </summary>
   Public Shared Function InsertTransactionPurchaseJournalExport(ByVal entityID As Long,
                                                                 ByVal startTransactionPurchaseJournalID As Long,
                                                                 ByVal endTransactionPurchaseJournalID As Long,
                                                                 ByVal accountingSystemName As String) As Integer
       Dim returnvalue As Integer = -1
       Try
           returnvalue = TransactionPurchaseJournalData.qryMMSTransactionPurchaseJournalExport_Insert(entityID,
                                                                                                      startTransactionPurchaseJournalID,
                                                                                                      endTransactionPurchaseJournalID,
                                                                                                      accountingSystemName)
       Catch ex As Exception
           If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
               Throw
           End If
       End Try
       Return returnvalue
   End Function

   ''' <summary>
   ''' Filtered by entity and accounting system name, the same name that
   ''' InsertTransactionPurchaseJournalExport records with each export.
   ''' </summary>
   Public Shared Function GetTransactionPurchaseJournalExport_MaxDate(ByVal entityID As Long, ByVal accountingSystemName As String) As DataSet
       Dim dsReturn As DataSet = Nothing
       Try
           dsReturn = TransactionPurchaseJournalData.qryMMSTransactionPurchaseJournalExport_MaxDate(entityID, accountingSystemName)
       Catch ex As Exception
           If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
               Throw
           End If
       End Try

       If ServicesUtility.DataSetValid(dsReturn) Then
           Return dsReturn
       Else
           Return Nothing
       End If
   End Function

   ''' <summary>
   ''' Counts recorded exports in the date range for one accounting system; a rejected or failed
   ''' result comes back as Nothing, not as an empty DataSet.
   ''' </summary>
   Public Shared Function GetTransactionPurchaseJournalExport_CountByDate(ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal accountingSystemName As String) As DataSet
       Dim dsReturn As DataSet = Nothing
       Try
           dsReturn = TransactionPurchaseJournalData.qryMMSTransactionPurchaseJournalExport_CountByDate(entityID, startDate, endDate, accountingSystemName)
       Catch ex As Exception
           If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
               Throw
           End If
       End Try

       If ServicesUtility.DataSetValid(dsReturn) Then
           Return dsReturn
       Else
           Return Nothing
       End If
   End Function

   ''' <summary>
   ''' Takes the same arguments as the export count above and follows the same Nothing-on-invalid
   ''' rule for its result.
   ''' </summary>
   Public Shared Function GetTransactionPurchaseJournalExport_GapByDate(ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal accountingSystemName As String) As DataSet
       Dim dsReturn As DataSet = Nothing
       Try
           dsReturn = TransactionPurchaseJournalData.qryMMSTransactionPurchaseJournalExport_GapByDate(entityID, startDate, endDate, accountingSystemName)
       Catch ex As Exception
           If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
               Throw
           End If
       End Try

       If ServicesUtility.DataSetValid(dsReturn) Then
           Return dsReturn
       Else
           Return Nothing
       End If
   End Function

   ''' <summary>
   ''' Counts journal rows rather than export rows, so no accounting system name is taken.
   ''' </summary>
   Public Shared Function GetTransactionPurchaseJournal_CountByDate(ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime) As DataSet
       Dim dsReturn As DataSet = Nothing
       Try
           dsReturn = TransactionPurchaseJournalData.qryMMSTransactionPurchaseJournal_CountByDate(entityID, startDate, endDate)
       Catch ex As Exception
           If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
               Throw
           End If
       End Try

       If ServicesUtility.DataSetValid(dsReturn) Then
           Return dsReturn
       Else
           Return Nothing
       End If
   End Function

 End Class
