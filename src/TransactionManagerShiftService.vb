' Reads and writes manager shift records for an entity, fiscal year and period through data-layer
' queries, with one shared method per operation and no state kept between calls. Readers become
' list objects inside a Using block, the manager list comes back as a DataSet, and update, insert
' and delete return the query's integer result. Exceptions go through the "Service Policy"
' handler. If the handler asks for a rethrow, the exception propagates; otherwise the method
' returns its starting value, Nothing or -1, which callers must treat as failure.
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Public Class TransactionManagerShiftService
    Public Shared Function ListManagerShifts(ByVal entityID As Long, ByVal fiscalYear As String, _
            ByVal periodNo As Integer, ByVal employeeID As Long) As TransactionManagerShiftList
        Dim transactionManagerShiftList As TransactionManagerShiftList = Nothing

        Try

            ' The reader is closed when the Using block ends, so the list has to be built inside
            ' the block. If the policy swallows an error, the method returns Nothing rather than
            ' an empty list.
            Using dr As IDataReader = qryRENVATECTransactionManagerShift_ListByEntityYearPeriod_Reader(entityID, _
                            fiscalYear, periodNo, employeeID, Nothing)
                transactionManagerShiftList = New TransactionManagerShiftList(dr)

            End Using

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        Return transactionManagerShiftList


    End Function 'ListManagerShifts

    Public Shared Function ListManagerShiftTotal(ByVal entityID As Long, ByVal fiscalYear As String, ByVal periodNo As Integer) As TransactionManagerShiftTotalList
        Dim transactionManagerShiftTotalList As TransactionManagerShiftTotalList = Nothing

        Try

            ' This follows the same pattern as ListManagerShifts but has no employee argument, so
            ' it reads the total-hour rows for the whole entity and period.
            Using dr As IDataReader = qryRENVATECTransactionManagerShift_ListTotalHourByEntityYearPeriod_Reader(entityID, _
                            fiscalYear, periodNo, Nothing)
                transactionManagerShiftTotalList = New TransactionManagerShiftTotalList(dr)

            End Using

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        Return transactionManagerShiftTotalList


    End Function 'ListManagerShiftTotal

    Public Shared Function ListManagers(ByVal entityID As Long, ByVal fiscalYear As String, ByVal periodNo As Integer) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = qryRENVATECTransactionManagerShift_ListManagers(entityID, fiscalYear, periodNo, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try


        ' The DataSet is returned only when DataSetValid accepts it; in every other case the
        ' caller gets Nothing.
        If DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function


    Public Shared Function UpdateManagerShifts(ByVal transactionManagerShift As TransactionManagerShift) As Integer
        Dim iRet As Integer = -1

        Try
            With transactionManagerShift
                ' Arguments are positional. The keys go entity, employee, year, period here, while
                ' insert and delete pass the employee last. The 14 shift values come before the 14
                ' rate values, so a swapped argument writes data into the wrong column without any
                ' error.
                iRet = qryRENVATECTransactionManagerShift_Update(.EntityID, .EmployeeID, .FiscalYear, .PeriodNo, .ShiftType, .Shift1, .Shift2, .Shift3, _
                                                                .Shift4, .Shift5, .Shift6, .Shift7, .Shift8, .Shift9, .Shift10, .Shift11, _
                                                                .Shift12, .Shift13, .Shift14, .Rate1, .Rate2, .Rate3, .Rate4, .Rate5, .Rate6, _
                                                                .Rate7, .Rate8, .Rate9, .Rate10, .Rate11, .Rate12, .Rate13, .Rate14, _
                                                                Nothing, 0, False)

            End With

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        Return iRet

    End Function 'UpdateManagerShifts

    Public Shared Function InsertManagerShifts(ByVal transactionManagerShiftTotal As TransactionManagerShiftTotal) As Integer
        Dim iRet As Integer = -1

        Try
            With transactionManagerShiftTotal
                ' Only the four key fields of the total object are sent, so this call sets no
                ' shift or rate values.
                iRet = qryRENVATECTransactionManagerShift_Insert(.EntityID, .FiscalYear, .PeriodNo, .EmployeeID, Nothing, 0, False)

            End With

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        Return iRet

    End Function 'InsertManagerShifts

    Public Shared Function DeleteManagerShifts(ByVal transactionManagerShiftTotal As TransactionManagerShiftTotal) As Integer
        Dim iRet As Integer = -1

        Try
            With transactionManagerShiftTotal
                ' Deletion is keyed on the same four fields as insert, in the same order.
                iRet = qryRENVATECTransactionManagerShift_Delete(.EntityID, .FiscalYear, .PeriodNo, .EmployeeID, Nothing, 0, False)

            End With


        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        Return iRet

    End Function 'DeleteManagerShifts


End Class
