' Writes and reads waste transaction records through TransactionWasteData, running each data call
' under the Enterprise Library exception policy named "Service Policy". The date query comes as
' two overloads. The trading-date overload turns one trading date into a start and end time and
' then calls the date-time overload, which reads matching rows into a TransactionWasteList. When
' the policy swallows an exception, each method returns its starting value: 0, -1 or Nothing.
Imports Brinofen.Services.Interfaces.Transactions
Imports Brinofen.BusinessObjects
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TransactionWasteService

    Public Shared Function InsertSalesItem(ByVal salesItemID As Long, ByVal entityID As Long, ByVal period As MxPeriod, ByVal qty As Double, ByVal wasteDate As DateTime, ByVal wasteCost As Decimal, ByVal transactionSummaryID As Long, ByVal type As String, ByVal source As String, ByVal createDate As DateTime, Optional ByVal transaction As SqlTransaction = Nothing) As Long
        Dim ID As Long = 0
        Try
            ' The period is split into its fiscal year, start and end dates and period number. ID
            ' is handed to the data call, and the method returns whatever value ID holds
            ' afterwards, or 0 if it was never set.
            Brinofen.Data.TransactionWasteData.qryMMSTransactionWaste_InsertSalesItemByTypeSource(salesItemID, entityID, period.FiscalYear, period.StartDate, period.EndDate, period.PeriodNo, qty, wasteDate, wasteCost, transactionSummaryID, type, source, createDate, ID, transaction)

        Catch ex As Exception
            ' HandleException returns True when the policy asks for a rethrow. A bare Throw keeps
            ' the original stack trace.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return ID
    End Function

    Public Shared Function InsertSalesItemCost(ByVal transactionWasteID As Long, ByVal wasteValue As Decimal, Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        ' -1 is what callers receive when the policy swallows an exception.
        Dim result As Integer = -1
        Try
            result = Brinofen.Data.TransactionWasteData.qryMMSTransactionWaste_UpdateCost(transactionWasteID, wasteValue, transaction, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return Result
    End Function


    ''' <summary>
    ''' When useBusinessDayLogic is set, the range is simply tradingDate to tradingDate. Otherwise
    ''' MXDayService supplies the open and close times of that trading date for the entity, and the
    ''' result is passed to the date-time overload.
    ''' </summary>
    Public Shared Function GetTransactionWasteByDateType(ByVal entityID As Long, ByVal tradingDate As Date, ByVal type As WasteType, Optional ByVal includeSalesCategory As String = "", Optional ByVal excludeSalesCategory As String = "", Optional ByVal useBusinessDayLogic As Boolean = False) As TransactionWasteList
        'Get Transaction Waste List

        Dim dateRange = If(useBusinessDayLogic, New MMS.Utilities.DateRange(tradingDate, tradingDate), _
                                                Brinofen.Services.MXDayService.GetOpenCloseTimeForTradingDateRange(entityID, tradingDate, tradingDate))

        ' useBusinessDayLogic is passed on as well, so the query sees the same flag that chose the
        ' range.
        Return GetTransactionWasteByDateType(entityID, dateRange.Start, dateRange.[End], type, includeSalesCategory, excludeSalesCategory, useBusinessDayLogic)
    End Function

    Public Shared Function GetTransactionWasteByDateType(ByVal entityID As Long, ByVal startDateTime As Date, ByVal endDateTime As Date, ByVal type As WasteType, Optional ByVal includeSalesCategory As String = "", Optional ByVal excludeSalesCategory As String = "", Optional ByVal useBusinessDayLogic As Boolean = False) As TransactionWasteList
        'Get Transaction Waste List
        Dim wasteItemList As TransactionWasteList = Nothing

        Try

            ' The waste type is sent as its enum description text through
            ' EnumUtils.GetDescription, not as its numeric value.
            Using wasteItemReader As IDataReader = Brinofen.Data.TransactionWasteData.qryMMSTransactionWaste_GetByType_Reader(entityID, startDateTime, endDateTime, _
                                                                                                                        MMS.Utilities.EnumUtils(Of WasteType).GetDescription(type), includeSalesCategory, excludeSalesCategory, useBusinessDayLogic, Nothing)
                ' The list is built while the reader is open, and the Using block closes the
                ' reader once the constructor returns.
                wasteItemList = New TransactionWasteList(wasteItemReader)
            End Using

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' This is Nothing if the policy swallowed an exception.
        Return wasteItemList

    End Function

End Class
