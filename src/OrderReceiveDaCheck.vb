' Finds non-invoiced supply orders whose order cut-off has passed, and reports one failing action
' item value per order for a store. CheckStore collects the distinct non-invoiced order numbers
' for Range, then adjusts that one list in two passes. Over Range it drops orders whose deadline
' falls after Range.End, and over PreviousRange it adds earlier orders whose deadline is at or
' after Range.Start. The store passes only when the list ends empty.
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports Brinofen.Common
Imports Brinofen.Common.Utils
Imports Brinofen.Ordering.Services.Interfaces

Public Class OrderReceiveDaCheck
    Inherits DaCheckBase

    Private _transactionSupplyOrderService As Ordering.Services.Interfaces.ITransactionSupplyOrderService
    Private ReadOnly Property TransactionSupplyOrderService As Ordering.Services.Interfaces.ITransactionSupplyOrderService
        Get
            If _transactionSupplyOrderService Is Nothing Then
                _transactionSupplyOrderService = IoC.Resolve(Of Ordering.Services.Interfaces.ITransactionSupplyOrderService)()
            End If

            Return _transactionSupplyOrderService
        End Get
    End Property

    Public Overrides ReadOnly Property Category As DaCategoryEnum
        Get
            Return DaCategoryEnum.Ordering
        End Get
    End Property

    Public Overrides ReadOnly Property ActionItem As DataAssuranceActionItem
        Get
            Return New DataAssuranceActionItem(DaFailureTextEnum.OrderReceiveDaCheckMissingOrderReceive, DaActionItemEnum.ReceivingVerification, True, False)
        End Get
    End Property
    ''' <summary>
    ''' Both ends shift back by the span's whole days plus one. A Range of Mon 00:00 to Mon 23:59
    ''' has 0 whole days and becomes Sun 00:00 to Sun 23:59, while a span of 6 days 23:59 shifts by
    ''' 7 days.
    ''' </summary>
    Public ReadOnly Property PreviousRange As DateTimeRange
        Get
            Dim timeSpan As TimeSpan = Range.End - Range.Start
            Return New DateTimeRange(Range.Start.AddDays(-(timeSpan.Days + 1)), Range.End.AddDays(-(timeSpan.Days + 1)))
        End Get
    End Property

    Public Overrides Function CheckStore(entityId As Long) As DataAssuranceResult
        ' Finally restores the previous culture even when the order query throws.
        Dim originalCulture = SwapCulture(Globalization.CultureInfo.InvariantCulture)
        Dim supplyOrdersNotReceivedOrderNumberList As List(Of String) = Nothing
        Try
            supplyOrdersNotReceivedOrderNumberList = Me.TransactionSupplyOrderService.CheckNonInvoicedOrdersExists(entityId, Range).Distinct.ToList()
        Finally
            SwapCulture(originalCulture)
        End Try
        ' Removal runs first, so the previous-range pass can add back an order that is in both
        ' windows when its earlier deadline reaches into Range; with the calls the other way
        ' round, the removal would win.
        UpdateNonReceivedOrderNumbersIncludingCutOffDate(supplyOrdersNotReceivedOrderNumberList, entityId, False)
        UpdateNonReceivedOrderNumbersIncludingCutOffDate(supplyOrdersNotReceivedOrderNumberList, entityId, True)
        Dim allStoreDaTestsPassed = Not supplyOrdersNotReceivedOrderNumberList.Any()
        Dim actionItemResults As List(Of KeyValuePair(Of Object, Object)) = New List(Of KeyValuePair(Of Object, Object))()
        supplyOrdersNotReceivedOrderNumberList.ForEach(
            Sub(x)
                actionItemResults.Add(New KeyValuePair(Of Object, Object)(ActionItem.ActionValue, x))
            End Sub)
        ' IIf attaches the action item only on failure and passes Nothing on success.
        Return New DataAssuranceResult(entityId, Range, Category, allStoreDaTestsPassed, allStoreDaTestsPassed, Nothing, IIf(allStoreDaTestsPassed, Nothing, ActionItem), Nothing, actionItemResults)
    End Function
    ''' <summary>
    ''' Updates supply order list.
    ''' 1. Order delivered but not received in the reporting day
    ''' 2. Later than order cut off time  
    ''' 
    ''' Entry paramenters :
    ''' checkPreviousRange  - if Previous show DaCheck
    ''' </summary>
    Private Sub UpdateNonReceivedOrderNumbersIncludingCutOffDate(ByRef nonReceivedOrderNumberList As List(Of String), entityId As Long, checkPreviousRange As Boolean)
        ' The window chosen here drives the order query and the cut-off lookup, while the deadline
        ' comparisons below always use the current Range.
        Dim dateRange As DateTimeRange
        If checkPreviousRange Then
            dateRange = PreviousRange
        Else
            dateRange = Range
        End If
        Dim supplyOrdersNotReceivedOrderNumberList As List(Of String) =
        Me.TransactionSupplyOrderService.CheckNonInvoicedOrdersExists(entityId, dateRange).Distinct.ToList()
        Dim actionInstanceFilterArguments = New ActionItemFilterArguments(entityId, Int32.MinValue, XmlClosingTypeEnum.OrderCutOff, Int64.MinValue, Int32.MinValue, dateRange.Start, dateRange.End)
        Dim actionItemDic =
        ActionItemService.GetAllInstances(actionInstanceFilterArguments, False)
        Dim nonReceivedOrderNumList As List(Of String) = New List(Of String)()
        'Check order cutoff time 
        For Each order In supplyOrdersNotReceivedOrderNumberList
            For Each kvp In actionItemDic
                ' Order numbers are parsed with Convert.ToInt64, so a non-numeric one throws;
                ' entries without a matching instance are skipped.
                Dim actionInstance As ActionItemInstance = kvp.Value.FirstOrDefault(Function(x) x.TransactionSupplyOrderID = Convert.ToInt64(order))
                If actionInstance Is Nothing Then Continue For
                Dim transactionOrder As TransactionSupplyOrder = Me.TransactionSupplyOrderService.GetById(actionInstance.TransactionSupplyOrderID)
                ' The order is then left as it is, neither removed nor added.
                If transactionOrder Is Nothing Then Exit For 'order from another store
                ' The deadline adds to ActionItemDate the DerivedItemOffset in minutes,
                ' DeliveryAcceptCutOffHours in hours, this value in hours and OrderCutoffMinutes
                ' in minutes, so 08:00 with 30, 2, 0 and 15 gives 10:45.
                Dim orderReceiveDate = Global.Brinofen.Services.TransactionSupplyOrderService.CheckOrderReceiveDateExtended(actionInstance.TransactionSupplyOrderID)

                ' Calculate Order Cut-Off time when order is after delivery time
                Dim dateToCheck = (actionInstance.ActionItemDate.AddMinutes(actionInstance.DerivedItemOffset).AddHours(actionInstance.ActionItem.DeliveryAcceptCutOffHours)).AddHours(orderReceiveDate).AddMinutes(actionInstance.ActionItem.OrderCutoffMinutes)

                ' A previous-range order is marked for adding unless its deadline is before
                ' Range.Start; a current-range order is marked for removal only when its deadline
                ' is after Range.End.
                If checkPreviousRange Then
                    'Check Cut off time if open time is on Thursday 8.00 and is delivered on Friday 8.00
                    If dateToCheck < Range.Start Then Exit For
                    nonReceivedOrderNumList.Add(order)
                Else
                    'only delivered after order cut off time
                    If dateToCheck <= Range.End Then Exit For
                    nonReceivedOrderNumList.Add(order)
                End If
                ' Only the first dictionary entry holding a matching instance is evaluated for
                ' each order.
                Exit For
            Next
        Next

        ' Contains keeps additions distinct, and because the list is distinct, a single Remove
        ' clears each marked order.
        For Each notReceivedOrderNumber In nonReceivedOrderNumList
            If (checkPreviousRange) Then
                If Not nonReceivedOrderNumberList.Contains(notReceivedOrderNumber) Then
                    nonReceivedOrderNumberList.Add(notReceivedOrderNumber)
                End If
            Else
                If nonReceivedOrderNumberList.Contains(notReceivedOrderNumber) Then
                    nonReceivedOrderNumberList.Remove(notReceivedOrderNumber)
                End If
            End If
        Next
    End Sub

End Class
