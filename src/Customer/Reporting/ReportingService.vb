' Builds the data for two customer reports. The customer listing is read from the database through
' a data reader, filtered by entity and by a status code translated from the CustomerStatusFilter
' enum, then sorted in place by SortCustomerListingData according to a CustomerSortField value.
' The sales report list is built from fixed values rather than from a query. Both public functions
' pass exceptions to the "Service Policy" exception handler and return whatever they had built if
' the policy does not ask for a rethrow.
Imports System.Linq.Expressions
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Reporting
Imports RENVATEC.Utilities
Imports Brinofen.Core.Services
Imports System.Data
Imports Brinofen.Core.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Namespace Customer.Reporting
Public Class ReportingService

    Public Shared Function GetCustomerListingData(ByVal entityID As Long, ByVal sortField As Integer, status As Integer) As CustomerListingReportList

        ' The filter enum and the query code differ: Active (1) becomes 1, Inactive (2) becomes 0,
        ' and All (0) or any unrecognised value becomes 2.
        Dim customerStatus As Integer
        If status = CustomerStatusFilter.Active Then
            customerStatus = 1
        ElseIf status = CustomerStatusFilter.Inactive Then
            customerStatus = 0
        Else
            customerStatus = 2
        End If

        Dim customerData As CustomerListingReportList = Nothing
        Try
            ' The list is built from the reader inside the Using block so the reader is closed
            ' before sorting starts.
            Using dr As IDataReader = Brinofen.Data.Core.Customer.Reporting.ReportingData.qryRENVATECReportData_GetCustomerListing_Reader(entityID, customerStatus)
                customerData = New CustomerListingReportList(dr)
            End Using


            ' If the policy swallows an exception, this call is skipped and the function returns
            ' Nothing or whatever had been assigned before the failure.
            SortCustomerListingData(sortField, customerData)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                ' A bare Throw rethrows the original exception with its stack trace intact.
                Throw
            End If
        End Try

        Return customerData

    End Function

    ''' <summary>
    ''' Sorts the given list in place in ascending order; a sortField matching neither enum member
    ''' leaves the rows in the order the reader returned them.
    ''' </summary>
    Public Shared Sub SortCustomerListingData(ByVal sortField As Integer, ByVal list As CustomerListingReportList)

        Select Case sortField
            Case CustomerSortField.CustomerName
                list.Sort(Function(x As CustomerListingReport, y As CustomerListingReport) x.CustomerName.CompareTo(y.CustomerName))
            Case CustomerSortField.LastTransactionDate
                list.Sort(Function(x As CustomerListingReport, y As CustomerListingReport) x.LastTransactionDate.CompareTo(y.LastTransactionDate))
        End Select

    End Sub

    Public Enum CustomerSortField
        <EnumDescription("Customer Name")> CustomerName = 1
        <EnumDescription("Transaction Date")> LastTransactionDate = 2
    End Enum

    Public Enum CustomerStatusFilter
        <EnumDescription("All")> All = 0
        <EnumDescription("Active")> Active = 1
        <EnumDescription("Inactive")> Inactive = 2
    End Enum

    ''' <summary>
    ''' The entity and date arguments are not used, so every call returns the same three rows.
    ''' </summary>
    Public Shared Function GetCustomerSalesData(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As CustomerSalesReportList

        Dim _list As New CustomerSalesReportList
        Try

            _list.Add(New CustomerSalesReport("John", CDate("10/7/2011"), 20, 50, 70, CDate("3/4/2011"), "3278390", 23, CDate("12/3/2011"), 55.84D, 49.6D, 9))

            _list.Add(New CustomerSalesReport("Adam", CDate("12/7/2011"), 26, 58, 65, CDate("3/4/2011"), "4527854", 35, CDate("12/3/2011"), 35.87D, 33.55D, 43.5D))

            _list.Add(New CustomerSalesReport("Adam", CDate("11/7/2011"), 244, 56, 70, CDate("5/4/2011"), "9674562", 99.5D, CDate("1/3/2011"), 43, 86.21D, 19.99D))


        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return _list

    End Function


End Class
End Namespace
