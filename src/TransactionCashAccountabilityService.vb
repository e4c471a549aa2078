' Thin static wrappers that pass cash accountability values to TransactionCashAccountabilityData
' and hand its result back to the caller. Each method sends its own arguments plus the same fixed
' trailing values, and holds no state, so calls can come in any order. Any exception goes to the
' Enterprise Library "Service Policy". When the policy says to rethrow, the caller sees the
' exception; otherwise the method returns its default: -1 for the integer methods and Nothing for
' the list and dataset methods.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports System.Data
Imports System.Data.SqlClient


Public Class TransactionCashAccountabilityService

    ''' <summary>
    ''' Writes only the date, reason, currency and comments. The counted, authorised and status
    ''' fields are left to the other update methods.
    ''' </summary>
    Public Shared Function Update(ByVal transactionCashAccountabilityID As Int64, ByVal cashAccountabilityDate As Date, ByVal reasonID As Int64, ByVal reason As String, ByVal currencyID As Int64, ByVal currency As String, ByVal comments As String) As Integer
        ' If the policy swallows an exception, this -1 is what the caller gets, so callers must
        ' check for it rather than rely on an exception.
        Dim returnCode As Integer = -1        ' set to error value for return code
        Try

            returnCode = TransactionCashAccountabilityData.qryMMSTransactionCashAccountability_Update(transactionCashAccountabilityID, cashAccountabilityDate, reasonID, reason, currencyID, currency, comments, Nothing, 0, False)
        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception rethrown; a bare
            ' Throw keeps the original stack trace.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    ''' <summary>
    ''' Does the same work as Update and also records who authorised, when, and the authorised
    ''' status, all in one data call.
    ''' </summary>
    Public Shared Function UpdateAuthorisedBy(ByVal transactionCashAccountabilityID As Int64, ByVal cashAccountabilityDate As Date, ByVal reasonID As Int64, ByVal reason As String, ByVal currencyID As Int64, ByVal currency As String, ByVal authorisedByID As Int64, ByVal authorisedBy As String, ByVal authorisedDateTime As Date, ByVal comments As String, ByVal statusAuthorised As Integer) As Integer
        Dim returnCode As Integer = -1        ' set to error value for return code
        Try

            returnCode = TransactionCashAccountabilityData.qryMMSTransactionCashAccountability_UpdateAuthorisedBy(transactionCashAccountabilityID, cashAccountabilityDate, reasonID, reason, currencyID, currency, authorisedByID, authorisedBy, authorisedDateTime, comments, statusAuthorised, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    ''' <summary>
    ''' Sets only the authoriser and the time, leaving the date, reason, currency and comments as
    ''' they are.
    ''' </summary>
    Public Shared Function JustAuthAuthorised(ByVal transactionCashAccountabilityID As Int64, ByVal authorisedByID As Int64, ByVal authorisedBy As String, ByVal authorisedDateTime As Date) As Integer
        Dim returnCode As Integer = -1        ' set to error value for return code
        Try

            returnCode = TransactionCashAccountabilityData.qryMMSTransactionCashAccountability_JustAuthAuthorised(transactionCashAccountabilityID, authorisedByID, authorisedBy, authorisedDateTime, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    ''' <summary>
    ''' Counterpart of JustAuthAuthorised for the counted fields: only the counter and the count
    ''' time are sent.
    ''' </summary>
    Public Shared Function JustAuthCounted(ByVal transactionCashAccountabilityID As Int64, ByVal countedByID As Int64, ByVal countedBy As String, ByVal countedDatetime As Date) As Integer
        Dim returnCode As Integer = -1        ' set to error value for return code
        Try

            returnCode = TransactionCashAccountabilityData.qryMMSTransactionCashAccountability_JustAuthCounted(transactionCashAccountabilityID, countedByID, countedBy, countedDatetime, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    ''' <summary>
    ''' Does the same work as Update and also records who counted, when, and the counted status.
    ''' </summary>
    Public Shared Function UpdateCountedBy(ByVal transactionCashAccountabilityID As Int64, ByVal cashAccountabilityDate As Date, ByVal reasonID As Int64, ByVal reason As String, ByVal currencyID As Int64, ByVal currency As String, ByVal countedByID As Int64, ByVal countedBy As String, ByVal countedDatetime As Date, ByVal comments As String, ByVal statusCounted As Integer) As Integer
        Dim returnCode As Integer = -1        ' set to error value for return code
        Try

            returnCode = TransactionCashAccountabilityData.qryMMSTransactionCashAccountability_UpdateCountedBy(transactionCashAccountabilityID, cashAccountabilityDate, reasonID, reason, currencyID, currency, countedByID, countedBy, countedDatetime, comments, statusCounted, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    ''' <summary>
    ''' The date range and type are passed straight through to the data call, which filters the rows
    ''' returned.
    ''' </summary>
    Public Shared Function DataGridSelect(ByVal entityID As Int64, ByVal cashAccountabilityStartDate As Date, ByVal cashAccountabilityEndDate As Date, ByVal type As String) As DataSet
        Dim oDataSet As DataSet = Nothing
        Try
            ' "table0" is the name given to the filled table, so callers look up the grid rows
            ' under that name.
            oDataSet = TransactionCashAccountabilityData.qryMMSTransactionCashAccountability_DataGridSelect(entityID, cashAccountabilityStartDate, cashAccountabilityEndDate, type, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' The dataset is handed back only when DataSetValid accepts it; otherwise callers get
        ' Nothing and must test for it before binding.
        If (DataSetValid(oDataSet)) Then
            Return oDataSet
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Creates a row with its status flags and who counted and authorised set from the start. The
    ''' result is the data layer's return value, or -1 if the policy swallowed an exception.
    ''' </summary>
    Public Shared Function Insert(ByVal entityID As Long, ByVal ownerEntityID As Long, ByVal entityTypeID As Long, ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal cashAccountabilityDate As Date, ByVal reasonID As Integer, ByVal amount As Double, ByVal countedByID As Long, ByVal authorisedByID As Long, ByVal statusAuthorised As Long, ByVal statusCounted As Long, ByVal statusLocked As Long, ByVal currencyID As Long) As Integer
        Dim returnCode As Integer = -1        ' set to error value for return code
        Try

            returnCode = TransactionCashAccountabilityData.qryMMSTransactionCashAccountability_Insert(entityID, ownerEntityID, entityTypeID, fiscalYear, periodNo, cashAccountabilityDate, reasonID, amount, countedByID, authorisedByID, statusAuthorised, statusCounted, statusLocked, currencyID, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    Public Shared Function GetGroupTotals(entityId As Int64, startDate As Date, endDate As Date) As TransactionCashAccountability_GroupTotalsList
        ' Stays Nothing if the reader call or the list constructor throws and the policy does not
        ' rethrow.
        Dim oList As TransactionCashAccountability_GroupTotalsList = Nothing

        Try
            ' The Using block closes the reader as soon as the list is built, even on error. The
            ' list constructor must therefore read every row it needs right away.
            Using dr As IDataReader = TransactionCashAccountabilityData.qryMMSTransactionCashAccountability_GetGroupTotals_Reader(entityId, startDate, endDate, Nothing)
                oList = New TransactionCashAccountability_GroupTotalsList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return oList
    End Function

End Class
