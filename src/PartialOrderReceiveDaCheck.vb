Imports Brinofen.BusinessObjects
Imports Brinofen.Ordering.Services.Interfaces

''' <summary>
''' The PartialOrderReceiveDaCheck checks for previously day that partially receives an order. In previous gap calculation 
''' method, it is necessary to have accurate calculation of sold for all items. Use “Receive all but not applicable (N/A)” 
''' as preferred method to receive all items on partially received orders as it is easily noticed by manager for accuracy when 
''' he/she is reviewing the order on screen.  Regarding an N/A item, manager assign a reason code “not applicable” to the along 
''' side with the line item reducing the calculation error. If manager need to manually receive certain quantity of an item 
''' instead of select “Receive all but not applicable (N/A)” then activities there is no N/A notation for an item receiving,
''' staff will have difficulty reconciling the ordering and receiving variance monthly and we will get bad food cost number.
''' </summary>
''' <remarks></remarks>
Public Class PartialOrderReceiveDaCheck
    Inherits DaCheckBase

#Region "Fields"

    Private _transactionSupplyOrderService As ITransactionSupplyOrderService

#End Region

#Region "Properties"

    Private ReadOnly Property TransactionSupplyOrderService As ITransactionSupplyOrderService
        Get
            If _transactionSupplyOrderService Is Nothing Then
                _transactionSupplyOrderService = Common.IoC.Resolve(Of ITransactionSupplyOrderService)()
            End If
            Return _transactionSupplyOrderService
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As DaCategoryEnum
        Get
            Category = DaCategoryEnum.PartialOrderReceiveDa
        End Get
    End Property

    Public Overrides ReadOnly Property ActionItem() As DataAssuranceActionItem
        Get
            ' This is to allow the user to mark the failure ignored
            Return New DataAssuranceActionItem(DaFailureTextEnum.UnreceivedItemsInPartiallyReceivedOrder,
                                               DaActionItemEnum.ActPartialOrderReceive, True, False)

        End Get
    End Property

#End Region

#Region "Check"

    ''' <summary>
    ''' Check that all relevant orders for previous trading day are not partially received.
    ''' </summary>
    ''' <param name="entityId"></param>
    ''' <returns>DataAssuranceResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function CheckStore(entityId As Long) As DataAssuranceResult

        ' The service call runs under the invariant culture. The previous culture is put back
        ' straight after, so the code below runs under the caller's culture.
        Dim oldCulture As Globalization.CultureInfo = SwapCulture(Globalization.CultureInfo.InvariantCulture)
        ' Distinct keeps each ticket ID once, so a ticket with several unreceived items yields one
        ' data entry.
        Dim listOfSupplyOrderTicketIds As List(Of String) = Nothing
        Try
            listOfSupplyOrderTicketIds = TransactionSupplyOrderService.CheckNonReceivedItemsExists(entityId, Range).Distinct().ToList()
        Finally
            SwapCulture(oldCulture)
        End Try

        ' No tickets means success. The same Boolean is passed as both the value and the success
        ' flag.
        Dim result As Boolean = Not listOfSupplyOrderTicketIds.Any()

        Dim data As New List(Of KeyValuePair(Of Object, Object))

        ' Each access to ActionItem builds a new action item. Every entry is keyed by its
        ' ActionValue, with the ticket ID as the value.
        listOfSupplyOrderTicketIds.ForEach(Sub(x) data.Add(New KeyValuePair(Of Object, Object)(ActionItem.ActionValue, x)))

        ' The action item is attached only on failure, which lets the user mark that failure
        ' ignored. On success the data list is empty.
        Return New DataAssuranceResult(entityId, Range, Category, result, result, Nothing,
                IIf(result, Nothing, ActionItem), Nothing, data)
    End Function

#End Region

End Class
