' Runs inventory report queries for an entity and period, returning either a DataSet or a DALSAVEX
' list built from a data reader. Every method sends exceptions through the "Service Policy"
' exception policy and rethrows only when the policy asks; otherwise it returns Nothing. The
' reader-based methods dispose the reader once the list constructor returns, so the list has to
' finish reading during construction.
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class InventoryReportDataService

    ''' <summary>
    ''' The result is returned only when ServicesUtility.DataSetValid accepts it; a rejected DataSet
    ''' and a swallowed exception both give Nothing.
    ''' </summary>
    Public Shared Function GetInventoryAggregatedItemClassReportData _
      (ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime) As DataSet

        Dim InventoryAggregatedItemClassReportDataOutput As DataSet = Nothing
        Dim inventoryAggregatedItemClassReportDataResult As DataSet = Nothing

        Try
            inventoryAggregatedItemClassReportDataResult = _
              InventoryReportData.qryMMSReportData_InventoryAggregatedItemClass _
               (entityID, startDate, endDate, "table0", Nothing, Nothing)
        Catch ex As Exception
            ' If the policy swallows the error, the result is still Nothing when it reaches the
            ' validity check below.
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        ' Nothing on either branch becomes the caller's result, so callers have to check for
        ' Nothing before reading any tables.
        If ServicesUtility.DataSetValid(inventoryAggregatedItemClassReportDataResult) Then
            InventoryAggregatedItemClassReportDataOutput = inventoryAggregatedItemClassReportDataResult
        Else
            InventoryAggregatedItemClassReportDataOutput = Nothing
        End If

        Return InventoryAggregatedItemClassReportDataOutput

    End Function

    ''' <summary>
    ''' Unlike the other methods, entityID is an Integer and both dates are strings, handed to the
    ''' query without parsing or validation here.
    ''' </summary>
    Public Shared Function GetInventoryReportDataB(ByVal entityID As Integer, _
                                                   ByVal startDate As String, _
                                                   ByVal endDate As String) As DataSet

        Dim inventoryReportDBOutput As DataSet = Nothing
        Dim inventoryReportDBResult As DataSet = Nothing

        Try
            inventoryReportDBResult = InventoryReportData.qryMMSReportData_Inventory_B(entityID, startDate, endDate, "table0", Nothing, Nothing)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        ' Same rule as above: a missing or invalid DataSet is reported as Nothing rather than as
        ' an empty set.
        If (ServicesUtility.DataSetValid(inventoryReportDBResult)) Then
            inventoryReportDBOutput = inventoryReportDBResult
        Else
            inventoryReportDBOutput = Nothing
        End If
        Return inventoryReportDBOutput

    End Function

    ''' <summary>
    ''' Builds the list from the receipt query's reader; the two methods below follow the same steps
    ''' with the transfer-in and transfer-out queries.
    ''' </summary>
    Public Shared Function ListInventoryInvoiveTransaction_Receipt(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As DALSAVEX.InventoryInvoiceTransactionList
        Dim MMSInventoryInvoiceTransactionListOutput As DALSAVEX.InventoryInvoiceTransactionList = Nothing
        Dim MMSInventoryInvoiceTransactionListResult As IDataReader
        Try
            'Invoke the Data method
            MMSInventoryInvoiceTransactionListResult = InventoryReportData.qryMMSReportData_Inventory_InvoiceReceipt_Reader(entityID, startDate, endDate)
            'Create and populate the Business Object
            Using (MMSInventoryInvoiceTransactionListResult)
                ' If the query throws, the Using block never runs; if this constructor throws, the
                ' reader is still disposed before the Catch runs.
                MMSInventoryInvoiceTransactionListOutput = New DALSAVEX.InventoryInvoiceTransactionList(MMSInventoryInvoiceTransactionListResult)
            End Using
        Catch ex As Exception
            ' A swallowed exception from either the query or the list constructor leaves the
            ' output at Nothing.
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        Return MMSInventoryInvoiceTransactionListOutput
    End Function

    ''' <summary>
    ''' Same pattern as the receipt method, using the transfer-in query; a swallowed error returns
    ''' Nothing.
    ''' </summary>
    Public Shared Function ListInventoryInvoiveTransaction_TransferIn(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As DALSAVEX.InventoryInvoiceTransactionList
        Dim MMSInventoryInvoiceTransactionListOutput As DALSAVEX.InventoryInvoiceTransactionList = Nothing
        Dim MMSInventoryInvoiceTransactionListResult As IDataReader
        Try
            'Invoke the Data method
            MMSInventoryInvoiceTransactionListResult = InventoryReportData.qryMMSReportData_Inventory_InvoiceTransferIn_Reader(entityID, startDate, endDate)
            'Create and populate the Business Object
            Using (MMSInventoryInvoiceTransactionListResult)
                MMSInventoryInvoiceTransactionListOutput = New DALSAVEX.InventoryInvoiceTransactionList(MMSInventoryInvoiceTransactionListResult)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        Return MMSInventoryInvoiceTransactionListOutput
    End Function

    ''' <summary>
    ''' Same pattern, using the transfer-out query.
    ''' </summary>
    Public Shared Function ListInventoryInvoiveTransaction_TransferOut(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As DALSAVEX.InventoryInvoiceTransactionList
        Dim MMSInventoryInvoiceTransactionListOutput As DALSAVEX.InventoryInvoiceTransactionList = Nothing
        Dim MMSInventoryInvoiceTransactionListResult As IDataReader
        Try
            'Invoke the Data method
            MMSInventoryInvoiceTransactionListResult = InventoryReportData.qryMMSReportData_Inventory_InvoiceTransferOut_Reader(entityID, startDate, endDate)
            'Create and populate the Business Object
            Using (MMSInventoryInvoiceTransactionListResult)
                MMSInventoryInvoiceTransactionListOutput = New DALSAVEX.InventoryInvoiceTransactionList(MMSInventoryInvoiceTransactionListResult)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        Return MMSInventoryInvoiceTransactionListOutput
    End Function
    ''' <summary>
    ''' Takes a single business day instead of a date range and wraps the export reader in an
    ''' ArtsInventoryExportList.
    ''' </summary>
    Public Shared Function GetArtsInventoryExportList(ByVal entityID As Long, ByVal businessDay As Date) As DALSAVEX.ArtsInventoryExportList
        Dim ArtsInventoryExportListOutput As DALSAVEX.ArtsInventoryExportList = Nothing
        Dim ArtsInventoryExportListResult As IDataReader
        Try
            'Invoke the Data method
            ArtsInventoryExportListResult = InventoryReportData.qryMMSReportData_InventoryExport_Arts_Reader(entityID, businessDay)
            'Create and populate the Business Object
            Using (ArtsInventoryExportListResult)
                ' As in the list methods above, the reader is closed as soon as this constructor
                ' returns.
                ArtsInventoryExportListOutput = New DALSAVEX.ArtsInventoryExportList(ArtsInventoryExportListResult)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        ' Nothing when the policy swallowed an error, otherwise the populated list.
        Return ArtsInventoryExportListOutput
    End Function

End Class
