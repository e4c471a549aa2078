' Reads and writes an entity's budget detail rows through TransactionBudgetDetailData, with one
' static method per query and no shared state. Each method presets its return value (Nothing, -1
' or an empty list) and runs its query inside the "Service Policy" exception handling. When a
' handled failure is not rethrown, the caller gets that preset value. The two InsertIfNotExist
' methods chain the others: they read, test the year with ExistsForYear, look up the entity
' through EntityService, seed "Sales" rows with Insert, then read again. The weekly and algorithm
' methods first turn fiscal year strings into date ranges through PeriodDetailService.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

Public Class TransactionBudgetDetailService


    ''' <summary>
    ''' Saves the editable figures of one detail row, identified by TransactionBudgetDetailID:
    ''' adjust, budget, forecast, comment, quantity and forecast quantity. No other property of the
    ''' object is sent.
    ''' </summary>
    Public Shared Function UpdateWithComment(transactionBudgetDetail As TransactionBudgetDetail) As Int32
        UpdateWithComment = -1
        Try
            With transactionBudgetDetail
                UpdateWithComment = TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_Update(.TransactionBudgetDetailID, .Adjust, .Budget, .Forecast, .Comment, .Quantity, .ForecastQty)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

    ''' <summary>
    ''' Delegates to UpdateWithComment, which has its own policy handling. If that inner handler
    ''' swallows an error, -1 comes back and this outer Catch never runs. If it rethrows, the policy
    ''' is applied a second time here.
    ''' </summary>
    Public Shared Function Update(transactionBudgetDetail As TransactionBudgetDetail) As Int32
        Update = -1
        Try
            Update = UpdateWithComment(transactionBudgetDetail)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

    Public Shared Function GetByTransactionBudgetDetailID(transactionBudgetDetailID As Int64) As TransactionBudgetDetail
        GetByTransactionBudgetDetailID = Nothing
        Try
            Using idr As IDataReader = TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_GetByTransactionBudgetDetailID_Reader(transactionBudgetDetailID)
                ' Only the first row is read. When the reader has no rows, the method returns
                ' Nothing rather than an empty object.
                If idr.Read Then
                    GetByTransactionBudgetDetailID = New TransactionBudgetDetail(idr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns a list but serves as an existence test: callers treat Nothing or a Count of 0 as no
    ''' rows for that entity, fiscal year and budget type.
    ''' </summary>
    Public Shared Function ExistsForYear(entityID As Int64, fiscalYear As String, budgetType As String) As TransactionBudgetDetailList
        ExistsForYear = Nothing

        Try
            Using idr As IDataReader = TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_ExistsForYear_Reader(entityID, fiscalYear, budgetType)
                ExistsForYear = New TransactionBudgetDetailList(idr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

    Public Shared Function InsertTransactionDetailBudgetRecord(TransactionBudgetDetail As TransactionBudgetDetail) As Int32
        ' The result starts at -1 and both query results are added to it, so if each call returns
        ' 1 the method returns -1 + 1 + 1 = 1.
        InsertTransactionDetailBudgetRecord = -1
        Try
            With TransactionBudgetDetail
                ' The detail row is inserted before the budget update keyed on EntityID and
                ' BudgetDate runs. If this insert throws, the update is skipped, and a swallowed
                ' failure returns -1.
                InsertTransactionDetailBudgetRecord += TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_InsertDetailBudgetRecordFromImportedRecord(.EntityID, .EntityTypeID, .OwnerEntityID, _
                                                                                        .BudgetDate, .BudgetStatus, .BudgetType, .Budget, .Forecast, .Quantity, .ForecastQty)

                ' This second call goes to TransactionBudgetData rather than the detail data
                ' class, and its result is added on top of the insert's.
                InsertTransactionDetailBudgetRecord += TransactionBudgetData.qryMMSTransactionBudget_UpdateBudgetFromBudgetDetail(.EntityID, .BudgetDate)

            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try


    End Function

    Public Shared Function InsertUpdateDetailBudgetRecord(TransactionBudgetDetail As TransactionBudgetDetail) As Int32
        InsertUpdateDetailBudgetRecord = -1
        Try
            With TransactionBudgetDetail
                ' Decimal.Zero is passed in the argument slot between Budget and Comment instead
                ' of a property of the object. With the starting -1, a query result of 1 makes the
                ' method return 0.
                InsertUpdateDetailBudgetRecord += TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_InsertDetailBudgetRecord(.EntityID, .EntityTypeID, .OwnerEntityID, .FiscalYear, .StartDate, .EndDate, .PeriodNo, .BudgetDate, .BudgetStatus, .BudgetType, .Adjust, .Budget, Decimal.Zero, .Comment, .Forecast, .Plan, .Quantity, .ForecastQty)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try


    End Function


    Public Shared Function Insert(entityID As Int64, entityTypeID As Int64, ownerEntityID As Int64, fiscalYear As String, budgetType As String) As Int32
        Insert = -1
        Try
            ' Creates the detail rows for one entity, fiscal year and budget type in a single
            ' query. The InsertIfNotExist methods call it with "Sales" and ignore its result.
            Insert = TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_Insert(entityID, entityTypeID, ownerEntityID, fiscalYear, budgetType)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

    Public Shared Function GetByStartDateEndDate2(entityID As Int64, fiscalYearCurrent As String, startDate As DateTime,
                                                  endDate As DateTime) As TransactionBudgetDetailList
        GetByStartDateEndDate2 = Nothing
        Try
            ' The end date is moved one day later before the query, so a caller passing the last
            ' day of a range sends the following day as the bound. The parameter is ByVal, so the
            ' caller's variable is unchanged.
            endDate = endDate.AddDays(1)
            Using idr As IDataReader = TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_GetByStartDateEndDate2_Reader(entityID, fiscalYearCurrent, startDate, endDate)
                GetByStartDateEndDate2 = New TransactionBudgetDetailList(idr)
            End Using


        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

    Public Shared Function GetByStartDateEndDateInsertIfNotExist(entityID As Int64, fiscalYearCurrent As String, startDate As DateTime,
                                                  endDate As DateTime) As TransactionBudgetDetailList
        GetByStartDateEndDateInsertIfNotExist = Nothing
        Try
            ' The first attempt reads the range as it stands. Budget type is not a parameter of
            ' this read.
            GetByStartDateEndDateInsertIfNotExist = GetByStartDateEndDate2(entityID, fiscalYearCurrent, startDate, endDate)
            If GetByStartDateEndDateInsertIfNotExist Is Nothing OrElse GetByStartDateEndDateInsertIfNotExist.Count = 0 Then
                Dim registerExists As TransactionBudgetDetailList
                ' A year is seeded only when it has no "Sales" rows at all. If the year has rows
                ' but none fall in the range, the empty list is returned without inserting.
                registerExists = ExistsForYear(entityID, fiscalYearCurrent, "Sales")
                If registerExists Is Nothing OrElse registerExists.Count = 0 Then
                    Dim entity As Entity
                    ' The entity supplies the type and owner IDs that Insert needs. When the
                    ' entity is not found, nothing is inserted and the first, empty result is
                    ' returned.
                    entity = EntityService.GetEntityByEntityID(entityID, True)
                    If Not entity Is Nothing Then
                        Insert(entityID, entity.EntityTypeID, entity.OwnerEntityID, fiscalYearCurrent, "Sales")
                        ' Reads again after seeding so the caller gets the new rows. The result of
                        ' Insert itself is not checked.
                        GetByStartDateEndDateInsertIfNotExist = GetByStartDateEndDate2(entityID, fiscalYearCurrent, startDate, endDate)
                    End If

                End If

            End If


        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function


    ''' <summary>
    ''' Returns the query's DataSet directly. Unlike GetByStartDateEndDate2, it passes the end date
    ''' without adding a day and uses the budget type as a filter.
    ''' </summary>
    Public Shared Function GetByStartDateEndDate(entityID As Int64, startDate As DateTime, endDate As DateTime, budgetType As String) As System.Data.DataSet
        GetByStartDateEndDate = Nothing
        Try
            GetByStartDateEndDate = TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_GetByStartAndEndDate_Version2(entityID, startDate, endDate, budgetType)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function


    Public Shared Function GetWeeklyInfo(entityID As Int64, fiscalYear As String, fiscalYearPrev As String) As TransactionBudgetDetailList
        GetWeeklyInfo = Nothing
        Try

            ' DATETIME_NULL marks a date not filled in, which lets the checks below tell whether
            ' GetMinMaxDateByFiscalYear found a range for each year.
            Dim startDate As DateTime = MxConstants.DATETIME_NULL
            Dim endDate As DateTime = MxConstants.DATETIME_NULL
            Dim startDatePrev As DateTime = MxConstants.DATETIME_NULL
            Dim endDatePrev As DateTime = MxConstants.DATETIME_NULL

            Brinofen.Services.PeriodDetailService.GetMinMaxDateByFiscalYear(fiscalYear, startDate, endDate)
            ' The previous year is optional. With an empty fiscalYearPrev, its dates stay at
            ' DATETIME_NULL and the year string stays empty.
            If fiscalYearPrev <> String.Empty Then
                Brinofen.Services.PeriodDetailService.GetMinMaxDateByFiscalYear(fiscalYearPrev, startDatePrev, endDatePrev)

            End If

            ' Or evaluates both comparisons, and a year is dropped when either its start or its
            ' end was not found.
            If startDate = MxConstants.DATETIME_NULL Or endDate = MxConstants.DATETIME_NULL Then
                ' qryMMSTransactionBudgetDetail_GetWeeklyInfo doesn't accept MxConstants.DATETIME_NULL in date paramaters
                fiscalYear = String.Empty
            End If

            If startDatePrev = MxConstants.DATETIME_NULL Or endDatePrev = MxConstants.DATETIME_NULL Then
                fiscalYearPrev = String.Empty
            End If

            ' Current and previous year values go to a single query, and its reader is wrapped in
            ' one list.
            Using idr As IDataReader = TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_GetWeeklyInfo_Reader(entityID, fiscalYear, startDate, endDate, fiscalYearPrev, startDatePrev, endDatePrev)
                GetWeeklyInfo = New TransactionBudgetDetailList(idr)
            End Using


        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

    Public Shared Function GetWeeklyInfoInsertIfNotExist(entityID As Int64, fiscalyear As String, fiscalyear_prev1 As String) As TransactionBudgetDetailList
        GetWeeklyInfoInsertIfNotExist = Nothing
        Try
            ' Follows the same read, seed and re-read sequence as
            ' GetByStartDateEndDateInsertIfNotExist, with the weekly read in place of the
            ' date-range read. Seeding happens only when the year has no "Sales" rows.
            GetWeeklyInfoInsertIfNotExist = GetWeeklyInfo(entityID, fiscalyear, fiscalyear_prev1)
            If GetWeeklyInfoInsertIfNotExist Is Nothing OrElse GetWeeklyInfoInsertIfNotExist.Count = 0 Then
                Dim registerExists As TransactionBudgetDetailList
                registerExists = ExistsForYear(entityID, fiscalyear, "Sales")
                If registerExists Is Nothing OrElse registerExists.Count = 0 Then
                    Dim entity As Entity
                    entity = EntityService.GetEntityByEntityID(entityID, True)
                    If Not entity Is Nothing Then
                        Insert(entityID, entity.EntityTypeID, entity.OwnerEntityID, fiscalyear, "Sales")
                        GetWeeklyInfoInsertIfNotExist = GetWeeklyInfo(entityID, fiscalyear, fiscalyear_prev1)
                    End If
                End If
            End If


        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

    ''' <summary>
    ''' Resolves the date ranges of both fiscal years exactly as GetWeeklyInfo does, then sends them
    ''' with the algorithm settings to one update query and returns its result. The week range and
    ''' onlyWhereZero are passed through without checks here.
    ''' </summary>
    Public Shared Function UpdateWithAlgorithm(entityID As Int64, fiscalYear As String, fiscalYearPrev As String, algorithm As String, inProportionWith As String, adjustPercentage As Decimal, _
                                    setAmount As Decimal, startWeek As Integer, endWeek As Integer, onlyWhereZero As Boolean) As Int32
        UpdateWithAlgorithm = -1
        Try
            Dim startDate As DateTime = MxConstants.DATETIME_NULL
            Dim endDate As DateTime = MxConstants.DATETIME_NULL
            Dim startDatePrev As DateTime = MxConstants.DATETIME_NULL
            Dim endDatePrev As DateTime = MxConstants.DATETIME_NULL

            Brinofen.Services.PeriodDetailService.GetMinMaxDateByFiscalYear(fiscalYear, startDate, endDate)
            If fiscalYearPrev <> String.Empty Then
                Brinofen.Services.PeriodDetailService.GetMinMaxDateByFiscalYear(fiscalYearPrev, startDatePrev, endDatePrev)

            End If

            If startDate = MxConstants.DATETIME_NULL Or endDate = MxConstants.DATETIME_NULL Then
                ' qryMMSTransactionBudgetDetail_GetWeeklyInfo doesn't accept MxConstants.DATETIME_NULL in date paramaters
                fiscalYear = String.Empty
            End If

            If startDatePrev = MxConstants.DATETIME_NULL Or endDatePrev = MxConstants.DATETIME_NULL Then
                fiscalYearPrev = String.Empty
            End If

            UpdateWithAlgorithm = TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_UpdateWithAlgorithm(entityID, fiscalYear, startDate, endDate, _
                                                                                                                fiscalYearPrev, startDatePrev, endDatePrev, _
                                                                                                                algorithm, inProportionWith, adjustPercentage, setAmount, _
                                                                                                                startWeek, endWeek, onlyWhereZero)



        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function


    ''' <summary>
    ''' Targets one period of one fiscal year. Unlike UpdateWithAlgorithm, it looks up no date range
    ''' and passes the fiscal year string as given.
    ''' </summary>
    Public Shared Function UpdateForWeekWithAlgorithm(entityID As Int64, periodNo As Integer,  fiscalYear As String, algorithm As String, inProportionWith As String, setAmount As Decimal) As Int32
        UpdateForWeekWithAlgorithm = -1
        Try
            UpdateForWeekWithAlgorithm = TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_UpdateForWeekWithAlgorithm(entityID, periodNo, fiscalYear, algorithm, inProportionWith, setAmount)
            
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

    Public Shared Function GetByEntityIDByBudgetDate(entityID As Int64, budgetDate As DateTime) As TransactionBudgetDetailList
    ' Starts from an empty list, not Nothing, so a failure the policy swallows still gives the
    ' caller a list it can count.
    GetByEntityIDByBudgetDate = New TransactionBudgetDetailList
        Try
            Using idr As IDataReader = TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_GetByBudgetDate_Reader(entityID, budgetDate)
                GetByEntityIDByBudgetDate = New TransactionBudgetDetailList(idr)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

End Class
