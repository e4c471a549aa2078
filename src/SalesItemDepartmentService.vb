' Creates, updates and lists sales item departments through SalesItemData, and fetches a
' department product mix for a recent date range. Imports are added through InsertImport, which
' reads the new ID back from the first row of the returned DataSet. Update turns the affected-row
' count into True or False. Query exceptions go through the "Service Policy" handler and are
' rethrown only when it says so.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports MMS.Utilities
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Core.Administration
Imports Brinofen.Services.Interfaces.Administration.Data
Imports Brinofen.Services.Interfaces.Administration


Public Class SalesItemDepartmentService

    Public Shared Function InsertImport(salesItemDept As String, description As String, applyGST As Integer, sortCode As Integer, status As Integer) As Long
        Dim result As Long
        Dim dset As DataSet = Nothing
        Try
            dset = SalesItemData.qryMMSSalesItemDept_InsertAndGetID(salesItemDept, description, applyGST, sortCode, status, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' The new ID is the first column of the first row. When no row comes back, 0 is returned
        ' so callers can tell that nothing was inserted.
        Dim row As DataRow = ServicesUtility.GetFirstRow(dset)
        If row Is Nothing Then
            result = 0
            Return result
        End If
        ' 0 is the fallback handed to LongValue for a value that cannot be read as a Long.
        result = MxDataUtility.LongValue(row.Item(0), 0)
        Return result
    End Function


    Public Shared Function InsertImport(department As CustomIDMappedSalesItemDepartmentImport) As Long
        With department
            ' Unpacks the import object into the field-level overload, so both entry points share
            ' one insert path.
            Return InsertImport(.SalesItemDept, .Description, .ApplyGST, .SortCode, .Status)
        End With
    End Function

    Public Shared Function Update(department As CustomIDMappedSalesItemDepartmentImport) As Boolean
        Dim rslt As Integer = -1
        Try
            With department
                rslt = SalesItemData.qryMMSSalesItemDept_UpdateAll(.SalesItemDeptID, .SalesItemDept, .Description, .ApplyGST, .SortCode, .Status, Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' A count of zero or below, including the -1 left by a swallowed exception, is reported as
        ' False.
        If rslt <= 0 Then
            Return False
        End If
        Return True
    End Function

    Public Shared Function Update(department As SalesItemDepartment) As Boolean
        Dim rslt As Integer = -1
        Try
            With department
                rslt = SalesItemData.qryMMSSalesItemDept_UpdateAll(.SalesItemDeptID, .SalesItemDept, .Description, .ApplyGST, .SortCode, .Status, Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        If rslt <= 0 Then
            Return False
        End If
        Return True
    End Function


    Public Shared Function GetSalesDepartmentProductMixForLast4Week(entityId As Long) As TransactionSalesItemProductMixList

        ' The span comes from GetDateRange with LastXDays for this entity, so this method sets no
        ' length of its own. There is no Try here, so any exception reaches the caller unhandled.
        Dim dates As DateRangeInfo = PeriodDetailService.GetDateRange(entityId, DateRangeType.LastXDays, False)
        Return TransactionSalesItemService.GetTransactionSalesItemForProductMixByCategoryDepartmentByEntityDateRange(entityId, dates.StartDate, dates.EndDate)
    End Function

    Public Shared Function GetAllSalesItemDepartments() As DataSet
        Dim dset As DataSet = Nothing
        Try
            dset = Brinofen.Data.SalesItemData.qryMMSSalesItemDept_ListAll("table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' A DataSet that fails DataSetValid is returned as Nothing, never as an empty set.
        If ServicesUtility.DataSetValid(dset) Then
            Return dset
        End If
        Return Nothing
    End Function
End Class
