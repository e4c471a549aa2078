' Wraps the SalesItemBudgetData queries for reading, inserting, updating, deleting and
' bulk-recalculating sales item budgets. Every method runs its query inside the same pattern: any
' exception goes to the Enterprise Library "Service Policy", and it is rethrown only when that
' policy asks for it. Otherwise the method returns its starting value, which is Nothing, -1 or
' False. UpdateWithAlgorithm is the entry point for recalculation. It sends the SetWeeklyBudget
' algorithm to UpdateWithAlgorithmSetWeeklyBudget, which splits the date range by period, and
' sends every other algorithm straight to a single fiscal-year query.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Accounting

Public Class SalesItemBudgetService

    Public Shared Function GetSalesItemBudgetByEntityDateSalesItemGroup(entityID As Long, selectedDate As DateTime, lastYearDate As DateTime, ByVal salesItemGroupID As Long, ByVal salesItemMatching As String) As SalesItemBudgetList
        Dim rslt As SalesItemBudgetList = Nothing
        Try
            ' The reader sits in a Using block, so it is closed once the list has consumed it,
            ' even when building the list throws.
            Using reader = SalesItemBudgetData.qryMMSSalesItemBudget_GetByEntityDateSalesItemGroup_Reader(entityID, selectedDate, lastYearDate, salesItemGroupID, salesItemMatching, Nothing)
                rslt = New SalesItemBudgetList(reader, True)
            End Using

        Catch ex As Exception
            ' If the policy swallows the exception, rslt is still Nothing, so callers must handle
            ' a Nothing list as well as an empty one.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return rslt
    End Function

    Public Shared Function GetTotalSalesItemBudgetByEntityDateSalesItemGroup(entityID As Long, selectedDate As DateTime, lastYearDate As DateTime, ByVal salesItemGroupID As Long, ByVal salesItemMatching As String) As SalesItemBudget
        Dim rslt As SalesItemBudget = Nothing
        Try
            Using reader = SalesItemBudgetData.qryMMSSalesItemBudget_GetTotalByEntityDateSalesItemGroup_Reader(entityID, selectedDate, lastYearDate, salesItemGroupID, salesItemMatching, Nothing)
                ' Only the first row is read as the total; with no rows the result stays Nothing.
                If reader.Read Then
                    rslt = New SalesItemBudget(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return rslt
    End Function

    Public Shared Function DeleteSalesItemBudget(salesItemBudget As SalesItemBudget) As Integer
        Dim rslt As Integer = -1
        Try
            ' Only SalesItemBudgetID is taken from the object; its other fields play no part in
            ' the delete.
            rslt = SalesItemBudgetData.qryMMSSalesItemBudget_Delete(salesItemBudget.SalesItemBudgetID, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return rslt
    End Function

    Public Shared Function InsertSalesItemBudget(salesItemBudget As SalesItemBudget) As Integer
        Dim rslt As Integer = -1
        Try
            With salesItemBudget
                ' The most specific key wins. A positive SalesItemID inserts for that one item.
                ' Otherwise a positive SalesItemGroupID inserts for that group. With both at zero
                ' or below, InsertAll runs for the whole entity and date. For example, SalesItemID
                ' 0 and SalesItemGroupID 7 take the group branch.
                If .SalesItemID > 0 Then
                    rslt = SalesItemBudgetData.qryMMSSalesItemBudget_Insert( _
                    .EntityID, _
                    .Date, _
                    .SalesItemID, _
                    .SalesItemBudgetID)
                ElseIf .SalesItemGroupID > 0 Then
                    rslt = SalesItemBudgetData.qryMMSSalesItemBudget_InsertSalesItemGroup( _
                    .EntityID, _
                    .Date, _
                    .SalesItemGroupID)
                Else
                    rslt = SalesItemBudgetData.qryMMSSalesItemBudget_InsertAll(.EntityID, .Date)
                End If
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return rslt
    End Function


    Public Shared Function UpdateSalesItemBudgetByID(salesItemBudget As SalesItemBudget) As Integer
        Dim rslt As Integer = -1
        Try
            With salesItemBudget
                ' SalesItemGroupID is not sent, so this update changes only the row that
                ' SalesItemBudgetID identifies.
                rslt = SalesItemBudgetData.qryMMSSalesItemBudget_UpdateBySalesItemBudgetID( _
                .SalesItemBudgetID, _
                .EntityID, _
                .Date, _
                .SalesItemID, _
                .BudgetAmount, _
                .BudgetQuantity, _
                Nothing, _
                0, _
                False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return rslt
    End Function

    Public Shared Function CheckSalesItemExists(entityID As Long, salesItemID As Long, selectedDate As DateTime) As Boolean
        ' Starts at 0, so a swallowed exception makes the method return False.
        Dim rslt As Integer
        Try
            rslt = SalesItemBudgetData.qryMMSSalesItemBudget_CheckSalesItemExists_Scalar(entityID, salesItemID, selectedDate, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' True only for a scalar of exactly 1; 0, 2 or any other value gives False.
        Return rslt = 1
    End Function

    Public Shared Function UpdateWithAlgorithm(entityID As Long, groupID As Long, fiscalYear As String, algorithm As String, inProportionWith As String, adjustPercentage As Double, setAmount As Decimal,
                                               startDate As DateTime, endDate As DateTime, onlyWhereZero As Boolean) As Integer
        ' The algorithm is matched by its enum name as text. This branch ignores fiscalYear and
        ' adjustPercentage, and it is called outside this method's Try because the target method
        ' handles its own exceptions.
        If algorithm = SalesItemBudgetAlgorithmType.SetWeeklyBudget.ToString() Then
            Return UpdateWithAlgorithmSetWeeklyBudget(entityID, groupID, inProportionWith, setAmount,
                                               startDate, endDate, onlyWhereZero)
        End If

        Dim rslt As Integer = -1
        Try
            Dim fiscalStartDate As DateTime
            Dim fiscalEndDate As DateTime

            ' The fiscal year text is turned into the start and end dates passed to the query,
            ' next to the separate startDate/endDate range.
            PeriodDetailService.GetMinMaxDateByFiscalYear(fiscalYear, fiscalStartDate, fiscalEndDate)
            rslt = SalesItemBudgetData.qryMMSSalesItemBudget_UpdateWithAlgorithm(entityID, groupID, fiscalStartDate, fiscalEndDate, algorithm, inProportionWith, adjustPercentage, setAmount,
                                               startDate, endDate, onlyWhereZero, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return rslt
    End Function

    Public Shared Function UpdateWithAlgorithmSetWeeklyBudget(entityID As Long, groupID As Long,
                                               inProportionWith As String, setAmount As Decimal,
                                               startDate As DateTime, endDate As DateTime, onlyWhereZero As Boolean) As Integer
        Dim rslt As Integer = -1
        Try
            ' The range is split into the periods it touches, and the query is run once per
            ' period.
            Dim periodList As PeriodList = PeriodDetailService.GetPeriodsByDateRange(startDate, endDate)

            For Each per As Period In periodList
                Dim minDate As Date
                Dim maxDate As Date

                ' Each period's range is clipped to the overlap with the requested range. For
                ' example, with periods on days 1–28 and 29–56 and a requested range of days
                ' 10–40, the first call gets days 10–28 and the second gets days 29–40. A period
                ' lying wholly inside the range keeps its own bounds.
                If startDate >= per.iPeriodBegin_dt AndAlso startDate <= per.iPeriodEnd_dt Then
                    minDate = startDate
                Else
                    minDate = per.iPeriodBegin_dt
                End If

                If endDate >= per.iPeriodBegin_dt AndAlso endDate <= per.iPeriodEnd_dt Then
                    maxDate = endDate
                Else
                    maxDate = per.iPeriodEnd_dt
                End If

                ' rslt is overwritten on each pass, so the method returns only the last period's
                ' result. With no periods it returns -1. If a later period throws, the calls
                ' already made for earlier periods are not undone here.
                rslt = SalesItemBudgetData.qryMMSSalesItemBudget_UpdateWithAlgorithmSetWeeklyBudget(entityID, groupID, per.iPeriodBegin_dt, per.iPeriodEnd_dt,
                                                   inProportionWith, setAmount,
                                                   minDate, maxDate, onlyWhereZero, Nothing, 0, False)
            Next

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return rslt
    End Function

End Class
