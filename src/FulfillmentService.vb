#Region "Namespace Imports"

Imports Brinofen.Core.Services
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.BusinessObjects.FulfillmentStateHelper
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces.Inventory.InventoryItems
Imports System.Text
Imports System.Web.UI
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

#End Region

''' <summary>
''' Stateless service for the fulfillment order lifecycle. Each public Process method runs in
''' its own RepeatableRead transaction.
''' </summary>
Public Class FulfillmentService

#Region "Constants"

    ''' <summary>
    ''' The action names are both the keys under which the state engines store transitions and the
    ''' strings that ProcessOrder and ProcessOrderDetail match in their Select Case. Changing one
    ''' value changes which transitions and handlers an incoming action reaches. The engines and the
    ''' dispatchers use these same constants, so they stay in step only while both sides refer to
    ''' the constant and not to a literal.
    ''' </summary>
    Public Const BackorderAction As String = "Backorder"
    Public Const CommitAction As String = "Commit"
    Public Const PickAction As String = "Pick"
    Public Const PackAction As String = "Pack"
    Public Const DispatchAction As String = "Dispatch"
    Public Const ApproveAction As String = "Approve"
    Public Const ReleaseAction As String = "Release"
    Public Const RejectAction As String = "Reject"
    Public Const ClearAction As String = "Clear"
    ''' <summary>
    ''' A sentinel value, not an address. GetRejectedNotificationEmailAddress returns it when no
    ''' address can be found, and ProcessOrderReject turns it into Nothing before passing the
    ''' recipient to the notification service.
    ''' </summary>
    Private Const UnknownEmail = "UnknownEmail"

    ''' <summary>
    ''' Automatic is the only member. GetFulfillmentAllocationQuantityList switches on this value
    ''' and sends every other value to its Case Else branch.
    ''' </summary>
    Public Enum StockAllocationMethod As Short
        <EnumClassName(""), EnumDescription("Automatic")> Automatic = 0
    End Enum


    ''' <summary>
    ''' Members are numbered from 0 in order. These numbers are stored in settings and passed to
    ''' the list query, so reordering changes their meaning.
    ''' </summary>
    Public Enum FulfillmentOrderFilter As Short
        ''' <summary>
        ''' Because All is 0 and the members after it take no explicit values, each member's number
        ''' is its position. Today is 1, Overdue 2, PickToday 4, NewOrders 7, and
        ''' DispatchedInLastDay 12. These are the numbers GetFulfillmentOrderQuickFilterList parses
        ''' out of the settings string.
        ''' </summary>
        <EnumDescription("All Orders")> All = 0
        <EnumDescription("Today's Activities")> Today
        <EnumDescription("Overdue Activities")> Overdue
        <EnumDescription("On Schedule Activities")> OnSchedule
        <EnumDescription("Pick Today")> PickToday
        <EnumDescription("Pack Today")> PackToday
        <EnumDescription("Dispatch Today")> DispatchToday
        <EnumDescription("New Orders")> NewOrders
        <EnumDescription("Approved Orders")> ApprovedOrders
        <EnumDescription("In Progress Orders")> InProgressOrders
        <EnumDescription("Rejected Orders")> RejectedOrders
        <EnumDescription("Dispatched Orders")> DispatchedOrders
        <EnumDescription("Dispatched In Last Day")> DispatchedInLastDay
    End Enum

#End Region

#Region "Delegates and Objects"

    ''' <summary>
    ''' Shared signature of order-level handlers. itemList collects inventory items to queue
    ''' after commit.
    ''' </summary>
    Private Delegate Function ProcessOrderDelegate(ByVal fOrder As FulfillmentOrder, _
                                                   ByVal extractedOrderDetailCollection As FulfillmentOrderDetailCollection, _
                                                   ByVal currentUser As BusinessUser, _
                                                   ByVal applyDate As Date, _
                                                   ByVal fulfillmentCentre As FulfillmentCentre, _
                                                   ByVal itemList As List(Of IInventoryItem), _
                                                   ByVal transaction As SqlClient.SqlTransaction) As ExecutionStatusList

    ''' <summary>
    ''' The line-level counterpart of ProcessOrderDelegate. It returns one ExecutionStatus instead
    ''' of a list. ProcessOrderDetail invokes it with the line taken from the freshly reloaded
    ''' order, and the order-level handlers invoke it once per line. In both cases the second
    ''' argument is the caller-submitted line whose quantities override the defaults, or Nothing to
    ''' use the defaults.
    ''' </summary>
    Private Delegate Function ProcessOrderDetailDelegate(ByVal fOrderDetail As FulfillmentOrderDetail, _
                                                         ByVal extractedOrderDetail As FulfillmentOrderDetail, _
                                                         ByVal currentUser As BusinessUser, _
                                                         ByVal applyDate As Date, _
                                                         ByVal fulfillmentCentre As FulfillmentCentre, _
                                                         ByVal itemList As List(Of IInventoryItem), _
                                                         ByVal transaction As SqlClient.SqlTransaction) As ExecutionStatus

    ''' <summary>
    ''' GetAuditItem maps each member one to one. A new member needs a case there.
    ''' </summary>
    Public Enum FulfillmentEvent As Byte
        ''' <summary>
        ''' Numbering starts at 1, so the four members are 1 to 4 and 0 is not a member.
        ''' GetAuditItem translates each one into an AuditItem.AuditEvent value.
        ''' </summary>
        <EnumDescription("Fulfillment Order Created")> FulfillmentOrderCreated = 1
        <EnumDescription("Fulfillment Order Updated")> FulfillmentOrderUpdated
        <EnumDescription("Fulfillment Order Item Updated")> FulfillmentOrderItemUpdated
        <EnumDescription("Fulfillment Allocation")> FulfillmentAllocation
    End Enum

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Creates a fulfillment order from a supply order only when the vendor is a fulfillment
    ''' centre; otherwise 0 is returned and nothing is written. The new order number is stored
    ''' as the supply order's invoice number.
    ''' </summary>
    Public Shared Function CreateFulfillmentOrder(ByVal transactionSupplyOrderID As Long, ByVal vendorID As Long, _
                Optional ByVal currentUser As String = "", Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        ' Stays 0 when the vendor is not a fulfillment centre, which is how callers tell that
        ' nothing was created. Otherwise it is passed as the create query's second argument, and
        ' the value it holds afterwards is treated as the new order number.
        Dim functionReturnValue As Integer = 0
        Dim sDescription As String
        Dim fulfillmentCentre As FulfillmentCentre = Nothing

        ' This centre lookup is the gate for the whole method. It is also used as the audit
        ' entity, so the creation audit is attributed to the centre's entity.
        fulfillmentCentre = GetFulfillmentCentre_ByVendorID(vendorID, transaction)

        If Not (fulfillmentCentre Is Nothing) Then
            qryRENVATECTransactionFulfillmentOrder_CreateFromSupplyOrder(transactionSupplyOrderID, functionReturnValue, transaction)
            ' The numeric order number is written as text. For example, order 512 becomes invoice
            ' number "512" on the supply order, within the same transaction as the insert.
            TransactionSupplyOrderService.UpdateInvoiceNumber(transactionSupplyOrderID, functionReturnValue.ToString, transaction)

            ' Gives audit details such as "Order #512", the same form AuditOrderUpdateEvent uses
            ' for later changes to the order.
            sDescription = String.Format("Order #{0}", functionReturnValue)
            ' The audit user is looked up by full name.
            AuditFulfillmentEvent(FulfillmentEvent.FulfillmentOrderCreated, "Order Created", sDescription, _
                                  UserService.GetByFullName(currentUser), fulfillmentCentre)
        End If

        Return functionReturnValue

    End Function

    Public Shared Function IsFulfillmentVendor(ByVal vendorID As Long, _
                Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean

        ' Uses the same vendor-to-centre lookup that gates CreateFulfillmentOrder. Whenever this
        ' returns True for a vendor, CreateFulfillmentOrder will create an order for that vendor.
        Return (Not GetFulfillmentCentre_ByVendorID(vendorID, transaction) Is Nothing)

    End Function

    ''' <summary>
    ''' Settings are cached after the first read. When there is no settings row or the read
    ''' fails without rethrowing, Nothing is cached and returned.
    ''' </summary>
    Public Shared Function GetFulfillmentSetting() As FulfillmentSetting
        ' f is assigned only when the reader returns a row, so both "no row" and "exception
        ' swallowed by the policy" leave it as Nothing.
        Dim f As FulfillmentSetting = Nothing
        Dim rtnList As FulfillmentSetting = ServiceCache.GetFulfillmentSetting()
        If rtnList Is Nothing Then
            Try
                Using reader As IDataReader = qryRENVATECFulfillmentSettings_List_Reader()
                    ' Only the first row is read; any further settings rows are ignored.
                    If reader.Read() Then
                        f = New FulfillmentSetting(reader)
                    End If
                End Using
            Catch ex As Exception
                ' The policy's return value decides whether to rethrow. When it returns False,
                ' execution falls through to the cache insert below with f still Nothing.
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            ServiceCache.InsertFulfillmentSetting(f)
            Return f
        Else
            Return rtnList
        End If
    End Function


    ''' <summary>
    ''' Cache only; Nothing until InsertFulfillmentOrderLegendTable has stored a table.
    ''' </summary>
    Public Shared Function GetFulfillmentOrderLegendTable() As HtmlControls.HtmlTable
        ' The service never builds a legend table itself. It only returns what
        ' InsertFulfillmentOrderLegendTable last stored, so the first caller to find Nothing is
        ' expected to build one and insert it.
        Dim rtnList As HtmlControls.HtmlTable = ServiceCache.GetFulfillmentOrderLegendTable()

        If rtnList Is Nothing Then
            Return Nothing
        Else
            Return rtnList
        End If
    End Function

    ''' <summary>
    ''' Stores the table in the shared cache, so every later GetFulfillmentOrderLegendTable call
    ''' returns this same object instead of a new one.
    ''' </summary>
    Public Shared Sub InsertFulfillmentOrderLegendTable(ByVal htmlTable As HtmlControls.HtmlTable)

        ServiceCache.InsertFulfillmentOrderLegendTable(htmlTable)

    End Sub


    Public Shared Function GetFulfillmentOrderDetailLegendTable() As HtmlControls.HtmlTable
        ' Works like the order legend, but in a separate cache slot for the detail legend, so the
        ' two tables never replace each other.
        Dim rtnList As HtmlControls.HtmlTable = ServiceCache.GetFulfillmentOrderDetailLegendTable()

        If rtnList Is Nothing Then
            Return Nothing
        Else
            Return rtnList
        End If
    End Function


    ''' <summary>
    ''' Fills the slot read by GetFulfillmentOrderDetailLegendTable.
    ''' </summary>
    Public Shared Sub InsertFulfillmentOrderDetailLegendTable(ByVal htmlTable As HtmlControls.HtmlTable)

        ServiceCache.InsertFulfillmentOrderDetailLegendTable(htmlTable)

    End Sub

    Public Shared Function GetFulfillmentCentre_ByUserID(ByVal userID As Long) As FulfillmentCentreList

        ' Stays Nothing, rather than becoming an empty list, when the query fails and the policy
        ' does not rethrow. A user with no centres gets whatever an empty reader produces in
        ' FulfillmentCentreList.
        Dim fcList As FulfillmentCentreList = Nothing

        Try
            Using reader As IDataReader = qryRENVATECFulfillmentCentres_ListByUserID_Reader(userID)
                fcList = New FulfillmentCentreList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return fcList

    End Function

    Public Shared ReadOnly Property IncludePick As Boolean
        Get
            ' Reads the cached settings on every access. A settings change shows here once the
            ' cache is refreshed, but the state engines built from the earlier values stay cached
            ' separately.
            Return GetFulfillmentSetting.IncludePick
        End Get
    End Property


    Public Shared ReadOnly Property IncludePack As Boolean
        Get
            Return GetFulfillmentSetting.IncludePack
        End Get
    End Property


    Public Shared Function GetFulfillmentCentre_ByVendorID(ByVal vendorID As Long, _
                    Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As FulfillmentCentre

        ' Only the first matching row is used. Nothing means the vendor is not a fulfillment
        ' centre, which is the test IsFulfillmentVendor and CreateFulfillmentOrder rely on.
        Dim fulfillmentCentre As FulfillmentCentre = Nothing

        Try
            Using reader As IDataReader = qryRENVATECFulfillmentCentres_ListByVendorID_Reader(vendorID, transaction)
                If reader.Read Then
                    fulfillmentCentre = New FulfillmentCentre(reader)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return fulfillmentCentre

    End Function

    Public Shared Function GetFulfillmentCentre(ByVal fulfillmentCentreID As Integer, _
                    Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As FulfillmentCentre

        ' Looks up by the centre's own ID rather than its vendor. The first row wins, and Nothing
        ' is returned when no centre matches.
        Dim fulfillmentCentre As FulfillmentCentre = Nothing

        Try
            Using reader As IDataReader = qryRENVATECFulfillmentCentre_GetByFulfillmentCentreID_Reader(fulfillmentCentreID, transaction)
                If reader.Read Then
                    fulfillmentCentre = New FulfillmentCentre(reader)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return fulfillmentCentre

    End Function

    ''' <summary>
    ''' Recomputes pick, pack and dispatch deadlines when the supply order's required date
    ''' changes. Deadlines count back in seconds from midnight after the required day. Example:
    ''' required on day D, dispatch lead 3600, pack 1800, pick 1800 give dispatch 23:00, pack
    ''' 22:30 and pick 22:00 on day D. Production orders get day D itself.
    ''' </summary>
    Public Shared Function UpdateFulfillmentOrderRequiredDates(ByVal transactionSupplyOrderID As Long) As Boolean

        ' The transaction is opened before the Try, so a failure inside the Try always has a
        ' transaction to roll back.
        Dim transaction As SqlClient.SqlTransaction = DataUtility.BeginTransaction(, IsolationLevel.RepeatableRead)
        Dim fulfillmentOrder As FulfillmentOrder
        Dim tSupplyOrder As TransactionSupplyOrder
        Dim fulfillmentCentre As FulfillmentCentre
        Dim requiredDate As Date

        Try
            tSupplyOrder = TransactionSupplyOrderService.GetSupplyOrder(transactionSupplyOrderID, Nothing)
            fulfillmentOrder = GetByTransactionSupplyOrderID(transactionSupplyOrderID, transaction)
            ' The centre's default lead times drive all three deadlines, so they are read from the
            ' centre linked to this order and not from the supply order.
            fulfillmentCentre = GetFulfillmentCentre(fulfillmentOrder.FulfillmentCentreID, transaction)

            With fulfillmentOrder
                ' The time of day on the required date is dropped. Anything required at any time
                ' on day D counts from 00:00 on D+1, the midnight after D.
                requiredDate = tSupplyOrder.iRequired_dt.Date.AddDays(1)

                ' With non-negative lead times the deadlines always fall in the order pick,
                ' pack, dispatch.
                UpdateRequiredDates(.TransactionFulfillmentOrderID, _
                                    requiredDate.AddSeconds(-(fulfillmentCentre.DefaultDispatchLeadTime + fulfillmentCentre.DefaultPackLeadTime + fulfillmentCentre.DefaultPickLeadTime)), _
                                    requiredDate.AddSeconds(-(fulfillmentCentre.DefaultDispatchLeadTime + fulfillmentCentre.DefaultPackLeadTime)), _
                                    requiredDate.AddSeconds(-fulfillmentCentre.DefaultDispatchLeadTime), _
                                    transaction)

                ' The date calculation is finished with the centre, so the reference is cleared
                ' before the production order updates.
                fulfillmentCentre = Nothing

                ' Every production order linked to this fulfillment order gets the bare required
                ' day, with no lead time subtracted. The updates share the transaction, so either
                ' all of them and the deadlines persist together or none do.
                For Each prodOrd As ProductionOrder In ProductionService.GetByFulfillmentOrderID(fulfillmentOrder.TransactionFulfillmentOrderID, transaction)
                    ProductionService.UpdateRequiredDate(prodOrd.TransactionProductionOrderID, tSupplyOrder.iRequired_dt.Date, transaction)
                Next
            End With

            DataUtility.CommitTransaction(transaction)
            Return True

        Catch ex As Exception
            DataUtility.RollbackTransaction(transaction)
            ' When the policy swallows the exception, the function ends without reaching a Return,
            ' so the Boolean result is False.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

    End Function

    Public Shared Function GetByTransactionSupplyOrderID(ByVal transactionSupplyOrderID As Long, _
                    Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As FulfillmentOrder

        ' Nothing means the supply order has no fulfillment order. Only the first row is used.
        Dim fulfillmentOrder As FulfillmentOrder = Nothing

        Try
            Using reader As IDataReader = qryRENVATECTransactionFulfillmentOrder_GetByTransactionSupplyOrderID_Reader(transactionSupplyOrderID, transaction)
                If reader.Read Then
                    fulfillmentOrder = New FulfillmentOrder(reader)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return fulfillmentOrder

    End Function

    Public Shared Function UpdateRequiredDates(ByVal transactionFulfillmentOrderID As Integer, _
                                        ByVal requiredPickDate As Date, _
                                        ByVal requiredPackDate As Date, _
                                        ByVal requiredDispatchDate As Date, _
                                        Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        ' -1 is returned when the update query fails and the policy does not rethrow; otherwise
        ' the result is whatever the query returns.
        Dim functionReturnValue As Integer = -1

        Try
            functionReturnValue = qryRENVATECTransactionFulfillmentOrder_UpdateRequiredDates(transactionFulfillmentOrderID, _
                                                                        requiredPickDate, _
                                                                        requiredPackDate, _
                                                                        requiredDispatchDate, _
                                                                        transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try
        Return functionReturnValue

    End Function

    Public Shared Function GetFulfillmentOrderWithDetailList_ByTransactionFulfillmentOrderID(ByVal transactionFulfillmentOrderID As Integer, _
                                           Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As FulfillmentOrder
        Dim fOrder As FulfillmentOrder = Nothing

        ' The header is loaded first. The detail query runs only when a header exists, so an
        ' unknown ID returns Nothing with no lines loaded.
        fOrder = GetFulfillmentOrder_ByTransactionFulfillmentOrderID(transactionFulfillmentOrderID, transaction)
        If Not (fOrder Is Nothing) Then
            fOrder.FulfillmentOrderDetailCollection = GetFulfillmentOrderDetailCollection(fOrder.TransactionFulfillmentOrderID, transaction)
        End If

        Return fOrder

    End Function

    Public Shared Function GetFulfillmentOrderWithDetailList_ByTransactionFulfillmentOrderDetailID(ByVal transactionFulfillmentOrderDetailID As Integer, _
                                           Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As FulfillmentOrder

        Dim fOrder As FulfillmentOrder = Nothing

        ' The line ID is first resolved to its order ID, and then the whole order is loaded with
        ' every line, not just the one asked for.
        fOrder = GetFulfillmentOrderWithDetailList_ByTransactionFulfillmentOrderID(GetTransactionFulfillmentOrderID(transactionFulfillmentOrderDetailID, transaction), transaction)
        If Not (fOrder Is Nothing) Then
            ' Marks which line the caller started from. GetCurrentFulfillmentOrderDetail later
            ' uses this ID to pick that line out of the loaded collection.
            fOrder.CurrentFulfillmentOrderDetailID = transactionFulfillmentOrderDetailID
        End If

        Return fOrder

    End Function

    Public Shared Function UpdateFulfillmentOrderWithDetailList(ByVal fOrder As FulfillmentOrder, _
                                    Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Dim functionReturnValue As Integer

        ' The header is written first and then each line in collection order, all in the caller's
        ' transaction. Lines are only updated here; none are inserted or deleted.
        UpdateFulfillmentOrder(fOrder, transaction)
        For Each ofd As FulfillmentOrderDetail In fOrder.FulfillmentOrderDetailCollection
            UpdateFulfillmentOrderDetail(ofd, transaction)
        Next

        Return functionReturnValue

    End Function

    Public Shared Function GetTransactionFulfillmentOrderID(ByVal transactionFulfillmentOrderDetailID As Integer, _
                                       Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Dim functionReturnValue As Integer

        Try
            ' Returns 0 when the scalar query fails and the policy does not rethrow, because the
            ' Integer result is never assigned.
            functionReturnValue = qryRENVATECTransactionFulfillmentOrderID_GetByTransactionFulfillmentOrderDetailID_Scalar(transactionFulfillmentOrderDetailID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return functionReturnValue

    End Function


    ''' <summary>
    ''' filterType carries a FulfillmentOrderFilter number as a Short, for example 4 for PickToday.
    ''' It and the other filters are passed to the list query unchanged, so their meaning is decided
    ''' by the query.
    ''' </summary>
    Public Shared Function ListAllFulfillmentOrders(ByVal fulfillmentCentreID As Integer, ByVal filterType As Short, ByVal entityId As Integer, ByVal includeOverdue As Boolean, ByVal OrderClassID As Integer) As FulfillmentOrderList
        Dim oList As FulfillmentOrderList = Nothing

        Try
            Using oReader As IDataReader = qryRENVATECTransactionFulfillmentOrders_ListByFulfillmentCentreID_Reader(fulfillmentCentreID, filterType, entityId, includeOverdue, OrderClassID)
                oList = New FulfillmentOrderList(oReader)
            End Using

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try
        Return oList

    End Function


    Public Shared Function GetFulfillmentOrderDetailCollection(ByVal transactionFulfillmentOrderID As Integer, _
                                     Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As FulfillmentOrderDetailCollection

        ' Elsewhere this collection is indexed with detail IDs through Item. That is why order
        ' loading uses this form, while ListAllFulfillmentOrderDetails builds a list that is read
        ' by position.
        Dim ofdc As FulfillmentOrderDetailCollection = Nothing

        Try
            Using reader As IDataReader = qryRENVATECTransactionFulfillmentOrderDetails_ListByTransactionFulfillmentOrderID_Reader(transactionFulfillmentOrderID, transaction)
                ofdc = New FulfillmentOrderDetailCollection(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try
        Return ofdc

    End Function

    Public Shared Function GetFulfillmentOrder_ByTransactionFulfillmentOrderID(ByVal transactionFulfillmentOrderID As Integer, _
                                     Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As FulfillmentOrder

        Dim fOrder As FulfillmentOrder = Nothing

        Try
            ' Reads only the first row. Nothing means no order with this ID exists.
            Using oReader As IDataReader = qryRENVATECTransactionFulfillmentOrders_ListByTransactionFulfillmentOrderID_Reader(transactionFulfillmentOrderID, transaction)
                If oReader.Read Then
                    fOrder = New FulfillmentOrder(oReader)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try
        Return fOrder

    End Function

    Public Shared Function InsertFulfillmentOrder(ByVal fulfillmentOrder As FulfillmentOrder) As Integer

        Dim functionReturnValue As Integer = -1
        Try

            With fulfillmentOrder
                ' The field list has no reject date or reject user; only UpdateFulfillmentOrder
                ' writes those. The last argument passes the order's own ID to the query.
                functionReturnValue = qryRENVATECTransactionFulfillmentOrder_Insert(.FulfillmentCentreID, _
                                                .TransactionSupplyOrderID, _
                                                .CreateDate, _
                                                .FulfillmentStatus, _
                                                .ApproveDate, _
                                                .ApproveBy, _
                                                .ReleaseDate, _
                                                .ReleaseBy, _
                                                .PickDate, _
                                                .PickBy, _
                                                .PackDate, _
                                                .PackBy, _
                                                .DispatchDate, _
                                                .DispatchBy, _
                                                .RequiredPickDate, _
                                                .RequiredPackDate, _
                                                .RequiredDispatchDate, _
                                                .TransactionFulfillmentOrderID)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return functionReturnValue

    End Function

    Public Shared Function UpdateFulfillmentOrder(ByVal fulfillmentOrder As FulfillmentOrder, _
                                Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Dim functionReturnValue As Integer = -1

        Try
            With fulfillmentOrder
                ' Every header field, including all six action stamps and the three required
                ' dates, is written from the in-memory object. Any stamp or date changed on the
                ' object before this call is persisted.
                functionReturnValue = qryRENVATECTransactionFulfillmentOrder_Update(.TransactionFulfillmentOrderID, _
                                    .FulfillmentCentreID, _
                                    .TransactionSupplyOrderID, _
                                    .CreateDate, _
                                    .FulfillmentStatus, _
                                    .RejectDate, _
                                    .RejectBy, _
                                    .ApproveDate, _
                                    .ApproveBy, _
                                    .ReleaseDate, _
                                    .ReleaseBy, _
                                    .PickDate, _
                                    .PickBy, _
                                    .PackDate, _
                                    .PackBy, _
                                    .DispatchDate, _
                                    .DispatchBy, _
                                    .RequiredPickDate, _
                                    .RequiredPackDate, _
                                    .RequiredDispatchDate, _
                                    transaction)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return functionReturnValue

    End Function

    Public Shared Function UpdateOrderNote(ByVal fOrderID As Integer, ByVal orderNote As String) As Integer

        ' The note is stored on the supply order behind this fulfillment order, not on the
        ' fulfillment order itself.
        Dim transaction As SqlClient.SqlTransaction = DataUtility.BeginTransaction(, IsolationLevel.RepeatableRead)
        Dim functionReturnValue As Integer = 0

        Try
            Dim fOrder As FulfillmentOrder = GetFulfillmentOrder_ByTransactionFulfillmentOrderID(fOrderID, transaction)

            ' When no order matches, no note is written and 0 is returned, but the empty
            ' transaction is still committed.
            If Not (fOrder Is Nothing) Then
                functionReturnValue = TransactionSupplyOrderService.UpdateOrderNote(fOrder.TransactionSupplyOrderID, orderNote, transaction)
            End If

            DataUtility.CommitTransaction(transaction)

        Catch ex As Exception
            DataUtility.RollbackTransaction(transaction)

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return functionReturnValue

    End Function

    Public Shared Function ListAllFulfillmentOrderDetails(ByVal transactionFulfillmentOrderID As Integer, _
                                                            Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As FulfillmentOrderDetailList
        ' Same query as GetFulfillmentOrderDetailCollection, but it fills a list read by index.
        ' ListAllFulfillmentOrderDetailsWithDefaults depends on that positional access.
        Dim oList As FulfillmentOrderDetailList = Nothing

        Try
            Using oReader As IDataReader = qryRENVATECTransactionFulfillmentOrderDetails_ListByTransactionFulfillmentOrderID_Reader(transactionFulfillmentOrderID, transaction)
                oList = New FulfillmentOrderDetailList(oReader)
            End Using

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try
        Return oList

    End Function

    ''' <summary>
    ''' Loads the lines and fills in default quantities for the next action. The released check
    ''' uses the first line, because every line here belongs to the same order. An empty list
    ''' leaves orderReleased False and returns no lines.
    ''' </summary>
    Public Shared Function ListAllFulfillmentOrderDetailsWithDefaults(ByVal transactionFulfillmentOrderID As Integer) As FulfillmentOrderDetailList

        Dim fOrderDetail As FulfillmentOrderDetail
        Dim fOrderDetailList As FulfillmentOrderDetailList = Nothing
        Dim fState As FulfillmentState
        Dim orderReleased As Boolean
        ' The settings are read once here and passed into SetDefaultValues for every line, so all
        ' lines in one call use the same pick and pack switches.
        Dim fSettings As FulfillmentSetting = GetFulfillmentSetting()

        fOrderDetailList = ListAllFulfillmentOrderDetails(transactionFulfillmentOrderID)

        If fOrderDetailList.Count > 0 Then
            ' IsOrderReleased runs its own query for the order header, so this costs one extra
            ' read per call but not one per line.
            orderReleased = IsOrderReleased(fOrderDetailList.Item(0))
        End If

        For i As Integer = 0 To fOrderDetailList.Count - 1
            fOrderDetail = fOrderDetailList.Item(i)
            ' The line's stored status code is converted to a FulfillmentState so the Select Case
            ' in SetDefaultValues can match it.
            fState = GetFulfillmentState(fOrderDetail.FulfillmentDetailStatus)
            SetDefaultValues(fOrderDetail, fState, orderReleased, fSettings.IncludePick, fSettings.IncludePack)
        Next

        Return fOrderDetailList

    End Function

    ''' <summary>
    ''' Pre-fills the next step's quantity from the last recorded one, following the same
    ''' enabled-step order as the state engines. Backorder and Committed lines get a default
    ''' only once the order is released. InProgress and Packing lines copy their picked or
    ''' packed quantity.
    ''' </summary>
    Private Shared Sub SetDefaultValues(ByVal fOrderDetail As FulfillmentOrderDetail, ByVal state As FulfillmentState, ByVal orderReleased As Boolean, ByVal includePick As Boolean, ByVal includePack As Boolean)
        Select Case state
            ' Example with pick off and pack on: a released Committed line with CommitedQty 5 gets
            ' PackQty 5, because packing is the first enabled step after release.
            Case FulfillmentState.Backorder, FulfillmentState.Committed
                If orderReleased Then
                    If includePick Then
                        fOrderDetail.PickQty = fOrderDetail.CommitedQty
                    ElseIf includePack Then
                        fOrderDetail.PackQty = fOrderDetail.CommitedQty
                    Else
                        fOrderDetail.DispatchQty = fOrderDetail.CommitedQty
                    End If
                End If

            ' A picked line moves on to pack, or straight to dispatch when packing is off. In both
            ' cases it carries the picked quantity forward.
            Case FulfillmentState.InProgress
                If includePack Then
                    fOrderDetail.PackQty = fOrderDetail.PickQty
                Else
                    fOrderDetail.DispatchQty = fOrderDetail.PickQty
                End If

            Case FulfillmentState.Packing
                fOrderDetail.DispatchQty = fOrderDetail.PackQty

        End Select
    End Sub

    Public Shared Function ListAllFulfillmentOrderDetails_StockPosition(ByVal transactionFulfillmentOrderID As Integer) As FulfillmentOrderDetailList
        Dim oList As FulfillmentOrderDetailList = Nothing

        Try
            ' Uses a separate stock-position query but fills the same list type as the plain
            ' detail list, so callers can bind both the same way.
            Using oReader As IDataReader = qryRENVATECFulfillmentOrderDetails_StockPosition_Reader(transactionFulfillmentOrderID)
                oList = New FulfillmentOrderDetailList(oReader)
            End Using

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try
        Return oList

    End Function

    Public Shared Function GetFulfillmentOrderDetail_ByTransactionFulfillmentOrderDetailID(ByVal transactionFulfillmentOrderDetailID As Integer, _
                                          Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As FulfillmentOrderDetail

        ' Reads only the first row. Nothing means no line with this ID exists.
        Dim fOrderDetail As FulfillmentOrderDetail = Nothing

        Try
            Using reader As IDataReader = qryRENVATECTransactionFulfillmentOrderDetails_ListByTransactionFulfillmentOrderDetailID_Reader(transactionFulfillmentOrderDetailID, transaction)
                If reader.Read Then
                    fOrderDetail = New FulfillmentOrderDetail(reader)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return fOrderDetail

    End Function

    Public Shared Function InsertFulfillmentOrderDetail(ByVal fulfillmentOrderDetail As FulfillmentOrderDetail) As Integer

        Dim functionReturnValue As Integer = -1
        Try

            With fulfillmentOrderDetail
                ' The query receives the line's own ID as its last argument. The result is the
                ' query's return value, or -1 when the policy swallows a failure.
                functionReturnValue = qryRENVATECTransactionFulfillmentOrderDetail_Insert(.TransactionFulfillmentOrderID, _
                                                       .FulfillmentDetailStatus, _
                                                       .TransactionSupplyOrderDetailID, _
                                                       .BackorderQty, _
                                                       .CommitedQty, _
                                                       .PickQty, _
                                                       .PackQty, _
                                                       .DispatchQty, _
                                                       .ReturnQty, _
                                                       .GeneratedSupplyOrderID.GetValueOrDefault, _
                                                       .GeneratedProductionOrderID.GetValueOrDefault, _
                                                       .TransactionFulfillmentOrderDetailID)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return functionReturnValue

    End Function

    Public Shared Function UpdateFulfillmentOrderDetail(ByVal fulfillmentOrderDetail As FulfillmentOrderDetail, _
                                    Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Dim functionReturnValue As Integer = -1

        Try
            ' The line's order link, supply-order line link and item are not passed, so this
            ' update can change status, quantities and generated IDs but cannot move a line to
            ' another order.
            With fulfillmentOrderDetail
                ' Missing generated IDs are written as the type's MinValue; the insert above
                ' writes 0 for them instead.
                functionReturnValue = qryRENVATECTransactionFulfillmentOrderDetail_Update(.TransactionFulfillmentOrderDetailID, _
                                                        .FulfillmentDetailStatus, _
                                                        .BackorderQty, _
                                                        .CommitedQty, _
                                                        .PickQty, _
                                                        .PackQty, _
                                                        .DispatchQty, _
                                                        .ReturnQty, _
                                                        .GeneratedSupplyOrderID.GetValueOrDefault(Long.MinValue), _
                                                        .GeneratedProductionOrderID.GetValueOrDefault(Integer.MinValue), _
                                                        transaction)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return functionReturnValue

    End Function

#End Region

#Region "Action Management"

    ''' <summary>
    ''' CShort throws on text that is not a whole number in Short range.
    ''' </summary>
    Public Shared Function GetFulfillmentState(ByVal sCode As String) As FulfillmentState
        ' The text is converted to a Short and passed to the Short overload, so "3" and the number
        ' 3 give the same state.
        Return GetFulfillmentState(CShort(sCode))
    End Function

    ''' <summary>
    ''' There is no range check, so an unknown code becomes an undefined enum value.
    ''' </summary>
    Public Shared Function GetFulfillmentState(ByVal sCode As Short) As FulfillmentState
        Return CType(sCode, FulfillmentState)

    End Function

    Public Shared Function GetFulfillmentStateColor(ByVal state As FulfillmentState) As String
        ' Forwards to GetFulfillmentStateColour from the imported FulfillmentStateHelper, so both
        ' spellings return the same colour.
        Return GetFulfillmentStateColour(state)
    End Function

    Public Shared Function GetFulfillmentOrderFilterDescription(ByVal fOrderFilter As FulfillmentOrderFilter) As String
        ' Returns the member's EnumDescription text. For example, PickToday gives "Pick Today" and
        ' NewOrders gives "New Orders".
        Return EnumUtils(Of FulfillmentOrderFilter).GetDescription(fOrderFilter)
    End Function

    Public Shared Function GetFulfillmentStateDescription(ByVal fState As FulfillmentState) As String
        Return EnumUtils(Of FulfillmentState).GetDescription(fState)
    End Function

    Public Shared Function GetFulfillmentStateDescription(ByVal fState As Short) As String
        ' The Short and String overloads below both funnel into the enum overload, so every form
        ' of the status code gives the same description.
        Return GetFulfillmentStateDescription(CType(fState, FulfillmentState))

    End Function

    Public Shared Function GetFulfillmentStateDescription(ByVal fState As String) As String
        Return GetFulfillmentStateDescription(GetFulfillmentState(fState))

    End Function

    Public Shared Function GetOrderNextStateList(ByVal fOrder As FulfillmentOrder) As List(Of State)
        ' Asks the cached order engine for the states reachable from the order's current state.
        ' The list therefore reflects the pick and pack settings in force when the engine was
        ' built.
        Return GetOrderStateEngine.GetNextStateList(fOrder)
    End Function

    Public Shared Function GetOrderDetailNextStateList(ByVal fOrderDetail As FulfillmentOrderDetail) As List(Of State)
        ' Uses the line engine, which differs from the order engine by offering Commit and
        ' Backorder and by having no Approve or Release.
        Return GetOrderDetailStateEngine.GetNextStateList(fOrderDetail)
    End Function

    Public Shared Function GetOrderNextActionList(ByVal fOrder As FulfillmentOrder) As List(Of String)
        ' Returns the action names that are valid from the order's current state. These are the
        ' same strings ProcessOrder accepts.
        Return GetOrderStateEngine.GetNextActionList(fOrder)
    End Function

    Public Shared Function GetOrderDetailNextActionList(ByVal fOrderDetail As FulfillmentOrderDetail) As List(Of String)
        Return GetOrderDetailStateEngine.GetNextActionList(fOrderDetail)
    End Function

    Public Shared Function GetOrderApproveAction() As String
        ' The engine is asked for the action name between Ordered and Approved.
        ' ConstructOrderStateEngine registers that pair with ApproveAction, so this returns
        ' "Approve".
        Return GetOrderStateEngine.GetAction(New State(FulfillmentState.Ordered), New State(FulfillmentState.Approved))
    End Function

#End Region

#Region "State Engine"

    ''' <summary>
    ''' The engine is built once from the settings and cached. A change to IncludePick or
    ''' IncludePack takes effect only after the cached engine is replaced.
    ''' </summary>
    Public Shared Function GetOrderStateEngine() As StateEngine
        Dim stateEngine As StateEngine = Nothing
        stateEngine = ServiceCache.GetFulfillOrderStateEngine()
        ' The engine is built on the first request only. Every later call, whatever the current
        ' settings, gets the cached object.
        If stateEngine Is Nothing Then
            stateEngine = ConstructOrderStateEngine()
            ServiceCache.InsertFulfillOrderStateEngine(stateEngine)
        End If
        Return stateEngine
    End Function

    ''' <summary>
    ''' Builds the order-level transitions. Ordered can be approved or rejected, and Approved
    ''' can be released. From Released the order goes through the enabled steps among pick
    ''' (InProgress), pack (Packing) and dispatch (Complete). Example with pick off and pack on:
    ''' Released -Pack-&gt; Packing -Dispatch-&gt; Complete.
    ''' </summary>
    Private Shared Function ConstructOrderStateEngine() As StateEngine
        Dim stateEngine As New StateEngine
        ' The settings are read once, at build time. They decide which of the four
        ' pick/pack/dispatch chains below is registered.
        Dim fSettings As FulfillmentSetting = FulfillmentService.GetFulfillmentSetting()
        ' Rejected is reachable only from Ordered, so once an order is approved no order-level
        ' reject transition exists.
        stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Ordered), ApproveAction, GetStateFromFulfillmentState(FulfillmentState.Approved))
        stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Ordered), RejectAction, GetStateFromFulfillmentState(FulfillmentState.Rejected))
        stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Approved), ReleaseAction, GetStateFromFulfillmentState(FulfillmentState.Released))

        If fSettings.IncludePick Then
            ' Pick on: Released -Pick-> InProgress. The next step depends on the pack switch.
            stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Released), PickAction, GetStateFromFulfillmentState(FulfillmentState.InProgress))
            If fSettings.IncludePack Then
                stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.InProgress), PackAction, GetStateFromFulfillmentState(FulfillmentState.Packing))
                stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Packing), DispatchAction, GetStateFromFulfillmentState(FulfillmentState.Complete))
            Else
                ' Pick on and pack off: InProgress -Dispatch-> Complete, skipping Packing.
                stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.InProgress), DispatchAction, GetStateFromFulfillmentState(FulfillmentState.Complete))
            End If
        Else
            If fSettings.IncludePack Then
                stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Released), PackAction, GetStateFromFulfillmentState(FulfillmentState.Packing))
                stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Packing), DispatchAction, GetStateFromFulfillmentState(FulfillmentState.Complete))
            Else
                ' Both switches off: Released -Dispatch-> Complete in one step.
                stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Released), DispatchAction, GetStateFromFulfillmentState(FulfillmentState.Complete))
            End If
        End If

        Return stateEngine
    End Function

    ''' <summary>
    ''' Cached the same way as the order engine.
    ''' </summary>
    Public Shared Function GetOrderDetailStateEngine() As StateEngine
        Dim stateEngine As StateEngine = Nothing
        ' The line engine is cached in its own slot, so replacing the order engine does not
        ' refresh this one.
        stateEngine = ServiceCache.GetFulfillOrderDetailStateEngine()
        If stateEngine Is Nothing Then
            stateEngine = ConstructOrderDetailStateEngine()
            ServiceCache.InsertFulfillOrderDetailStateEngine(stateEngine)
        End If
        Return stateEngine
    End Function

    ''' <summary>
    ''' Builds the line-level transitions. Lines have no Approved or Released state: Ordered
    ''' goes to Committed, Backorder or Rejected. Both Backorder and Committed lines can start
    ''' the first enabled step, so a partly stocked line can move on.
    ''' </summary>
    Private Shared Function ConstructOrderDetailStateEngine() As StateEngine
        Dim stateEngine As New StateEngine
        Dim fSettings As FulfillmentSetting = FulfillmentService.GetFulfillmentSetting()

        ' A line can be rejected only while it is still Ordered; there is no reject transition
        ' from Committed, Backorder or any later state.
        stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Ordered), RejectAction, GetStateFromFulfillmentState(FulfillmentState.Rejected))
        stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Ordered), CommitAction, GetStateFromFulfillmentState(FulfillmentState.Committed))
        stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Ordered), BackorderAction, GetStateFromFulfillmentState(FulfillmentState.Backorder))

        If fSettings.IncludePick Then
            ' Pick on: both Backorder and Committed lines can be picked. Example: a line with
            ' order 10, committed 6 and backorder 4 can be picked for 6 without waiting.
            stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Backorder), PickAction, GetStateFromFulfillmentState(FulfillmentState.InProgress))
            stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Committed), PickAction, GetStateFromFulfillmentState(FulfillmentState.InProgress))
            If fSettings.IncludePack Then
                stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.InProgress), PackAction, GetStateFromFulfillmentState(FulfillmentState.Packing))
                stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Packing), DispatchAction, GetStateFromFulfillmentState(FulfillmentState.Complete))
            Else
                stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.InProgress), DispatchAction, GetStateFromFulfillmentState(FulfillmentState.Complete))
            End If

        Else
            If fSettings.IncludePack Then
                ' Pick off and pack on: Backorder and Committed lines go straight to Packing.
                stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Backorder), PackAction, GetStateFromFulfillmentState(FulfillmentState.Packing))
                stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Committed), PackAction, GetStateFromFulfillmentState(FulfillmentState.Packing))
                stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Packing), DispatchAction, GetStateFromFulfillmentState(FulfillmentState.Complete))
            Else
                ' Both switches off: either starting state dispatches directly to Complete.
                stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Backorder), DispatchAction, GetStateFromFulfillmentState(FulfillmentState.Complete))
                stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Committed), DispatchAction, GetStateFromFulfillmentState(FulfillmentState.Complete))
            End If
        End If
        ' Added in every configuration; approval, release and allocation use it to promote a
        ' fully covered backorder.
        stateEngine.AddStateTransition(GetStateFromFulfillmentState(FulfillmentState.Backorder), CommitAction, GetStateFromFulfillmentState(FulfillmentState.Committed))

        Return stateEngine
    End Function

#End Region

#Region "Allocation Processing"

    Public Shared Function GetItemGroupsForAllocation(ByVal fulfillmentCentreID As Integer, ByVal approvedOrdersOnly As Boolean) As ItemGroupList
        ' Returns the item groups the query yields for the centre. approvedOrdersOnly is passed
        ' through unchanged, and the result is Nothing when a swallowed failure occurs before the
        ' list is built.
        Dim ig As ItemGroupList = Nothing
        Try
            Using reader As IDataReader = qryRENVATECFulfillmentCentre_ListItemGroupsForAllocation_Reader(fulfillmentCentreID, approvedOrdersOnly)
                ig = New ItemGroupList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ig
    End Function

    Public Shared Function GetItemsForAllocation(ByVal fulfillmentCentreID As Integer, ByVal itemGroupID As Long, ByVal approvedOrdersOnly As Boolean) As SimpleItemList
        ' Narrows from an item group to its items for the same centre and order filter. Like the
        ' group query, it returns Nothing after a swallowed failure.
        Dim ig As SimpleItemList = Nothing
        Try
            Using reader As IDataReader = qryRENVATECFulfillmentCentre_ListItemsForAllocation_Reader(fulfillmentCentreID, itemGroupID, approvedOrdersOnly)
                ig = New SimpleItemList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ig
    End Function

    Public Shared Function ListOrderDetailsForAllocation(ByVal fulfillmentCentreID As Integer, ByVal itemGroupID As Long, ByVal itemID As Long, ByVal approvedOrdersOnly As Boolean, ByVal supplyOrderID As Long) As FulfillmentOrderDetailList
        ' Lines matching the centre, group, item, approval filter and supply order, returned as a
        ' positional list.
        Dim fOrderDetailList As FulfillmentOrderDetailList = Nothing
        Try
            Using reader As IDataReader = qryRENVATECFulfillmentCentre_ListOrderDetailsForAllocation_Reader(fulfillmentCentreID, itemGroupID, itemID, approvedOrdersOnly, supplyOrderID)
                fOrderDetailList = New FulfillmentOrderDetailList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return fOrderDetailList
    End Function

    Public Shared Function ListOrderDetailCollectionForAllocation(ByVal fulfillmentCentreID As Integer, ByVal itemGroupID As Long, ByVal itemID As Long, ByVal approvedOrdersOnly As Boolean, ByVal supplyOrderID As Long) As FulfillmentOrderDetailCollection
        ' Runs the same allocation query as ListOrderDetailsForAllocation, but builds a collection
        ' instead of a list.
        Dim fOrderDetailList As FulfillmentOrderDetailCollection = Nothing
        Try
            Using reader As IDataReader = qryRENVATECFulfillmentCentre_ListOrderDetailsForAllocation_Reader(fulfillmentCentreID, itemGroupID, itemID, approvedOrdersOnly, supplyOrderID)
                fOrderDetailList = New FulfillmentOrderDetailCollection(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return fOrderDetailList
    End Function


    Public Shared Function ListOrdersForAllocation(ByVal fulfillmentCentreID As Integer, ByVal itemGroupID As Long, ByVal itemID As Long, ByVal approvedOrdersOnly As Boolean) As ReferenceDataList
        ' Created before the Try, so after a swallowed failure the caller gets the rows read so
        ' far, or an empty list, rather than Nothing.
        Dim rList As New ReferenceDataList()

        Try
            Dim orderID As Long
            Dim entity As String

            Using reader As IDataReader = qryRENVATECFulfillmentCentre_ListOrdersForAllocation_Reader(fulfillmentCentreID, itemGroupID, itemID, approvedOrdersOnly)
                While reader.Read()
                    ' Missing values become Long.MinValue and an empty string. The label reads
                    ' "order | entity".
                    orderID = MxDataUtility.TryGetValueFromReader(reader, "TransactionSupplyOrderID", Long.MinValue)
                    entity = MxDataUtility.TryGetValueFromReader(reader, "Entity", String.Empty)
                    rList.Add(New ReferenceData(orderID, String.Format("{0} | {1}", orderID, entity)))
                End While
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return rList

    End Function


    ''' <summary>
    ''' Applies a batch of stock allocations in one transaction; any exception rolls back the
    ''' whole batch. Each order is loaded once and kept in fOrderCollection, so several
    ''' allocations to the same order accumulate on the same in-memory lines. Order transitions
    ''' and saves run only after every allocation is applied, so the header reflects the final
    ''' line states.
    ''' </summary>
    Public Shared Sub ProcessOrderDetailAllocationConfirm(ByVal fOrderAllocationList As FulfillmentOrderDetailList, _
                                                          ByVal currentUser As BusinessUser, _
                                                          ByVal applyDate As Date, _
                                                          ByVal fulfillmentCentreID As Integer)

        ' Holds each order at most once, keyed by order ID. Every allocation row for an order
        ' works on the same in-memory object, and the object is written once at the end.
        Dim fOrderCollection As New FulfillmentOrderCollection
        Dim fOrder As FulfillmentOrder
        Dim transaction As SqlClient.SqlTransaction = DataUtility.BeginTransaction(, IsolationLevel.RepeatableRead)

        Try
            ' The centre comes from the caller's ID, not from each order. All allocations in the
            ' batch are committed against this one centre's entity.
            Dim fulfillmentCentre As FulfillmentCentre = GetFulfillmentCentre(fulfillmentCentreID) 'make call once,rather than in every call to Perform/Updateorder

            Dim tfodID As Integer
            For Each ofda As FulfillmentOrderDetail In fOrderAllocationList
                tfodID = ofda.TransactionFulfillmentOrderDetailID 'used for the order on latest detail row
                ' The key is the row's order ID, so the first row for an order loads it and later
                ' rows reuse the copy already holding earlier changes.
                If fOrderCollection.Contains(ofda.TransactionFulfillmentOrderID) Then
                    fOrder = fOrderCollection(ofda.TransactionFulfillmentOrderID)
                Else
                    ' The order is loaded through the detail ID, which also loads every sibling
                    ' line so the header transition later can see them all.
                    fOrder = GetFulfillmentOrderWithDetailList_ByTransactionFulfillmentOrderDetailID(tfodID, transaction)
                    fOrderCollection.Add(fOrder)
                End If
                ' Must be set on every row, because the shared order object is reused and the
                ' per-line handler finds its line through this ID.
                fOrder.CurrentFulfillmentOrderDetailID = tfodID
                ProcessOrderDetailAllocationConfirm(fOrder, ofda, fulfillmentCentre, currentUser, applyDate, transaction)
            Next

            For Each fOrder In fOrderCollection
                ' Runs after every allocation has been applied, so the derived header state sees
                ' the final line states. Example: two rows each completing a different backordered
                ' line can together bring the order to Released.
                CheckAndPerformOrderTransition(fOrder, currentUser, applyDate, fulfillmentCentre)
                ' Writes the header and every line of the order, including lines that received no
                ' allocation.
                UpdateFulfillmentOrderWithDetailList(fOrder, transaction)
            Next

            DataUtility.CommitTransaction(transaction)

        Catch ex As Exception
            DataUtility.RollbackTransaction(transaction)
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Promotes a backordered line only when committed stock covers the full order quantity.
    ''' Example: order 10, committed 6, allocation 4 gives 10, so the line becomes Committed;
    ''' allocation 3 leaves it in Backorder.
    ''' </summary>
    Private Shared Sub CheckAndPerformCommit(ByVal fOrderDetail As FulfillmentOrderDetail)
        If fOrderDetail.FulfillmentDetailStatus = FulfillmentState.Backorder AndAlso fOrderDetail.CommitedQty >= fOrderDetail.OrderQty Then
            GetOrderDetailStateEngine.PerformStateTransition(fOrderDetail, CommitAction)
        End If
    End Sub

    ''' <summary>
    ''' Commits the allocated quantity to one line, using post-release rules once the order is
    ''' released or later. It then audits, promotes a fully covered backordered line to
    ''' Committed, and marks its production order produced.
    ''' </summary>
    Private Shared Sub ProcessOrderDetailAllocationConfirm(ByVal fOrder As FulfillmentOrder, ByVal fOrderAllocation As FulfillmentOrderDetail, ByVal fulfillmentCentre As FulfillmentCentre, ByVal currentUser As BusinessUser, ByVal applyDate As Date, ByVal transaction As SqlClient.SqlTransaction)

        ' The line comes from CurrentFulfillmentOrderDetailID, which the caller sets just before
        ' this call, so it is the line named by the allocation row.
        Dim fOrderDetail As FulfillmentOrderDetail = GetCurrentFulfillmentOrderDetail(fOrder)

        If Not fOrder Is Nothing Then
            ' The choice of rule matters for negative allocations. After release the backorder is
            ' left as it is and clamped at zero; before release it rises in step.
            If IsOrderPostRelease(fOrder) Then
                CommitStockPostRelease(fulfillmentCentre.EntityID, fOrderDetail, fOrderAllocation.AllocateQty, transaction)
            Else
                CommitStockPreRelease(fulfillmentCentre.EntityID, fOrderDetail, fOrderAllocation.AllocateQty, transaction)
            End If
        End If

        ' Records the requested AllocateQty, which CommitStock commits in full without any
        ' availability cap.
        AuditOrderDetailAllocationEvent(fOrderDetail, currentUser, fOrderAllocation.AllocateQty, fulfillmentCentre)

        ' The commit check runs before the production check, so a line that this allocation just
        ' promoted to Committed gets its production order marked produced in the same call.
        CheckAndPerformCommit(fOrderDetail)
        CheckProductionOrderAndMarkProduced(fOrderDetail, currentUser, applyDate, fulfillmentCentre, transaction)

    End Sub

    ''' <summary>
    ''' A production order is marked produced only after allocation has moved the line to
    ''' Committed.
    ''' </summary>
    Private Shared Sub CheckProductionOrderAndMarkProduced(ByVal fOrderDetail As FulfillmentOrderDetail, ByVal currentUser As BusinessUser, ByVal applyDate As Date, ByVal fulfillmentCentre As FulfillmentCentre, ByVal transaction As SqlClient.SqlTransaction)
        If fOrderDetail.HasGeneratedProductionOrder AndAlso fOrderDetail.FulfillmentDetailStatus = FulfillmentState.Committed Then
            ' Runs inside the batch transaction, so a production failure rolls back every
            ' allocation in the batch.
            ProductionService.ProcessOrderProduce(fOrderDetail.GeneratedProductionOrderID.Value, currentUser, applyDate, fulfillmentCentre.EntityID, transaction)
        End If
    End Sub

#Region "AllocationMethod"

    Public Shared Function GetFulfillmentAllocationQuantityList(ByVal fOrderAllocationList As FulfillmentOrderDetailList, ByVal allocationMethod As StockAllocationMethod) As Dictionary(Of Integer, Double)
        Select Case allocationMethod
            Case StockAllocationMethod.Automatic
                ' Automatic proposes the full outstanding backorder for every listed line.
                Return AllocateQuantityAutomatic(fOrderAllocationList)
            Case Else
                ' Any method other than Automatic yields an empty allocation.
                Return New Dictionary(Of Integer, Double)
        End Select
    End Function

    ''' <summary>
    ''' Proposes each line's full backorder quantity. A line ID listed twice makes
    ''' Dictionary.Add throw.
    ''' </summary>
    Private Shared Function AllocateQuantityAutomatic(ByVal fOrderAllocationList As FulfillmentOrderDetailList) As Dictionary(Of Integer, Double)
        Dim fodqtyDictionary As New Dictionary(Of Integer, Double)
        For Each fOrderAllocation As FulfillmentOrderDetail In fOrderAllocationList
            fodqtyDictionary.Add(fOrderAllocation.TransactionFulfillmentOrderDetailID, fOrderAllocation.BackorderQty)
            fOrderAllocation = Nothing
        Next
        Return fodqtyDictionary
    End Function

#End Region

#End Region

#Region "Order Processing"

#Region "Inventory Functions"

#Region "Get Qty"

    ''' <summary>
    ''' A missing quantity record counts as zero available.
    ''' </summary>
    Public Shared Function GetAvailableQty(ByVal entityID As Long, ByVal itemID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Double
        ' The quantity is in the item's inventory unit. CommitAvailableStock compares it with a
        ' request already converted into that unit.
        Dim itemQty As ItemQty = ItemQtyService.GetItemQty(entityID, itemID, transaction)
        If itemQty Is Nothing Then
            Return 0
        Else
            Return itemQty.fAvailable_qty
        End If
    End Function

#End Region

#Region "Fulfillment"

    Public Shared Function FulfillmentCommit(ByVal entityID As Long, ByVal itemID As Long, ByVal commitQty As Double, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Dim functionReturnValue As Integer = -1

        Try
            ' commitQty is in the inventory unit and may be negative, since CommitStock passes
            ' released stock as a negative amount. The result is the query's value, or -1 after a
            ' swallowed failure.
            functionReturnValue = qryRENVATECInventory_FulfillmentCommit(entityID, _
                                 itemID, _
                                 commitQty, _
                                 transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return functionReturnValue

    End Function

    ''' <summary>
    ''' Moves dispatched stock out of inventory and logs quantity, amount and cost. The item
    ''' goes into itemList only after the inventory call returns, and the caller queues the list
    ''' after commit.
    ''' </summary>
    Public Shared Sub FulfillmentDispatch(ByVal transactionFulfillmentOrderDetailID As Integer, ByVal entityID As Long, ByVal itemID As Long, ByVal transactionDate As Date, ByVal dispatchQty As Double, ByVal salesAmount As Decimal, ByVal inventoryUnit As String, ByVal itemList As List(Of IInventoryItem), Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)

        Try
            ' The unit name is resolved to its ID only for the dispatch log; the inventory item
            ' itself is built from quantities alone.
            Dim inventoryUnitOfMeasure As UnitOfMeasure = UnitOfMeasureService.GetByUomName(inventoryUnit, transaction)
            ' Quantity and amount are already in the inventory unit and the sale value, converted
            ' by ProcessOrderDetailDispatch.
            Dim iInvenItem As New RegularInventoryItem(entityID, itemID, transactionDate, dispatchQty, salesAmount, transaction)

            iInvenItem.FulfillmentDispatch(transaction)
            itemList.Add(iInvenItem)
            ' iInvenItem.Cost is read only after FulfillmentDispatch has run, so the log stores
            ' the cost as it stands after the stock movement.
            TransactionFulfillmentDispatchLog_Insert(transactionFulfillmentOrderDetailID, entityID, itemID, dispatchQty, salesAmount, transactionDate, iInvenItem.Cost, inventoryUnitOfMeasure.UnitOfMeasureID, transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

    End Sub

#End Region

#End Region

#Region "Order Actions"

    ''' <summary>
    ''' Shared body of every order-level action, run in one RepeatableRead transaction. The
    ''' order is reloaded inside the transaction. The caller's copy supplies only the ID and, on
    ''' approve, the required dates. Detail handlers, stamping and saving run only when the
    ''' header transition succeeded.
    ''' </summary>
    Private Shared Function ProcessOrder(ByVal extractedOrder As FulfillmentOrder, _
                                         ByVal extractedOrderDetailCollection As FulfillmentOrderDetailCollection, _
                                         ByVal currentUser As BusinessUser, _
                                         ByVal applyDate As Date, _
                                         ByVal actionName As String, _
                                         ByVal processFunction As ProcessOrderDelegate) As ExecutionStatusList

        Dim transaction As SqlClient.SqlTransaction
        Dim fOrder As FulfillmentOrder
        Dim transactionFulfillmentOrderID As Integer
        Dim executionStatusList As ExecutionStatusList = New ExecutionStatusList
        Dim executionStatus As ExecutionStatus
        Dim fulfillmentCentre As FulfillmentCentre
        Dim itemList As List(Of IInventoryItem) = New List(Of IInventoryItem)

        ' Only the ID is taken from the caller's copy; everything else comes from the reload
        ' below.
        transactionFulfillmentOrderID = extractedOrder.TransactionFulfillmentOrderID
        ' RepeatableRead keeps rows read here locked until commit or rollback, so quantities
        ' read for commit decisions cannot change under this transaction before it writes.
        transaction = DataUtility.BeginTransaction(, IsolationLevel.RepeatableRead)
        Try
            ' Reloading inside the RepeatableRead transaction means the handlers work on the
            ' current stored state, not on whatever the caller's screen showed.
            fOrder = GetFulfillmentOrderWithDetailList_ByTransactionFulfillmentOrderID(transactionFulfillmentOrderID, transaction)

            If Not fOrder Is Nothing Then
                ' Loaded once per action and passed to every line handler, which need its EntityID
                ' for stock commits and dispatch.
                fulfillmentCentre = GetFulfillmentCentre(fOrder.FulfillmentCentreID) 'do this here once before processing orderdetail, to increase performance
                ' The header transition is tried first. Its result decides whether any line is
                ' touched, so an action the order engine does not allow changes nothing.
                executionStatus = UpdateOrderAndTransitionState(fOrder, extractedOrder, actionName, currentUser, applyDate, fulfillmentCentre)
                If executionStatus.ExecutionCode = ExecutionStatusCode.StateTransitioned Then
                    ' The handler's list replaces the empty list created above, and the header
                    ' status is appended to it afterwards.
                    executionStatusList = processFunction.Invoke(fOrder, extractedOrderDetailCollection, currentUser, applyDate, fulfillmentCentre, itemList, transaction)
                    ' Stamping runs after the line handlers. For Dispatch it sets StringReference
                    ' on the same status object that is then added to the result list.
                    ApplyTimeAndUserStamp(fOrder, actionName, currentUser, applyDate, executionStatus, transaction)
                    ' One save writes the header and all lines, so a header change and its line
                    ' changes persist together or not at all.
                    UpdateFulfillmentOrderWithDetailList(fOrder, transaction)
                End If
                ' The header status is added after the detail statuses returned by the
                ' handler.
                executionStatusList.Add(executionStatus)
            End If

            ' Inventory messages are queued only after the commit succeeds. A rolled-back
            ' action never sends them.
            DataUtility.CommitTransaction(transaction)

            'SendInventory Message To Queue
            If Not (itemList Is Nothing) AndAlso itemList.Count > 0 Then
                ' Runs only when a handler added items, which only dispatch does through
                ' FulfillmentDispatch.
                InventoryProcessing.SendInventoryMessages(itemList)
            End If

        Catch ex As Exception
            ' Failures are not rethrown here. The transaction is rolled back, the exception
            ' goes through the policy, and the caller gets a DatabaseIssue list instead of any
            ' partial statuses.
            DataUtility.RollbackTransaction(transaction)
            ' The policy result is ignored here, so no exception ever leaves this method.
            ExceptionPolicy.HandleException(ex, "Service Policy")
            executionStatusList = ExecutionStatusList.DatabaseIssue()
        End Try

        Return executionStatusList

    End Function

    ''' <summary>
    ''' Maps an action name to its handler and permission. Unknown names return InvalidAction.
    ''' Permission is checked before any database work.
    ''' </summary>
    Public Shared Function ProcessOrder(ByVal extractedOrder As FulfillmentOrder, _
                                        ByVal extractedOrderDetailCollection As FulfillmentOrderDetailCollection, _
                                        ByVal currentUser As BusinessUser, _
                                        ByVal applyDate As Date, _
                                        ByVal actionName As String) As ExecutionStatusList

        Dim processFunction As ProcessOrderDelegate = Nothing
        Dim hasPermission As Boolean = False
        ' Each case pairs one handler with one permission check. Actions outside these six,
        ' including Commit, Backorder and Clear, fall through with no handler.
        Select Case actionName
            Case RejectAction
                processFunction = AddressOf ProcessOrderReject
                hasPermission = currentUser.HasPermission(Permission.Task.CanRejectOrders)
            Case ApproveAction
                processFunction = AddressOf ProcessOrderApprove
                hasPermission = currentUser.HasPermission(Permission.Task.CanRejectOrders)
            Case ReleaseAction
                processFunction = AddressOf ProcessOrderRelease
                hasPermission = currentUser.HasPermission(Permission.Task.CanPickPackDispatchOrders)
            Case PickAction
                processFunction = AddressOf ProcessOrderPick
                hasPermission = currentUser.HasPermission(Permission.Task.CanPickPackDispatchOrders)
            Case PackAction
                processFunction = AddressOf ProcessOrderPack
                hasPermission = currentUser.HasPermission(Permission.Task.CanPickPackDispatchOrders)
            Case DispatchAction
                processFunction = AddressOf ProcessOrderDispatch
                hasPermission = currentUser.HasPermission(Permission.Task.CanPickPackDispatchOrders)
        End Select

        ' The handler is checked first, so an unknown action returns InvalidAction even for a user
        ' with no permissions.
        If Not processFunction Is Nothing Then
            If hasPermission Then
                Return ProcessOrder(extractedOrder, extractedOrderDetailCollection, currentUser, applyDate, actionName, processFunction)
            Else
                ' Built from the caller's copy of the order without any database read or
                ' transaction.
                Return New ExecutionStatusList(GetOrderExecutionStatus(ExecutionStatusCode.NoPermission, extractedOrder))
            End If
        Else
            Return New ExecutionStatusList(ExecutionStatusCode.InvalidAction)
        End If

    End Function

    ''' <summary>
    ''' Rejects every line the detail engine allows; only Ordered lines can be rejected. It then
    ''' cancels the supply order and, only when the cancel succeeds, sends the rejection
    ''' notification.
    ''' </summary>
    Private Shared Function ProcessOrderReject(ByVal fOrder As FulfillmentOrder, _
                                               ByVal extractedOrderDetailCollection As FulfillmentOrderDetailCollection, _
                                               ByVal currentUser As BusinessUser, _
                                               ByVal applyDate As Date, _
                                               ByVal fulfillmentCentre As FulfillmentCentre, _
                                               ByVal itemList As List(Of IInventoryItem), _
                                               ByVal transaction As SqlClient.SqlTransaction) As ExecutionStatusList

        ' Collects one status per line. Lines that are not Ordered report NoStateTransitionOrder
        ' rather than being skipped silently.
        Dim executionStatusList As New ExecutionStatusList
        Dim SOrder As TransactionSupplyOrder
        Dim email As String

        For Each fOrderDetail As FulfillmentOrderDetail In fOrder.FulfillmentOrderDetailCollection
            ' Nothing is passed as the submitted line because rejecting needs no quantity.
            executionStatusList.Add(ProcessOrderDetailReject(fOrderDetail, Nothing, currentUser, applyDate, fulfillmentCentre, itemList, transaction))
        Next

        ' The supply order is cancelled in the same transaction, so a later failure rolls back
        ' both the cancel and the line rejections.
        If TransactionSupplyOrderService.CancelSupplyOrder(fOrder.TransactionSupplyOrderID, currentUser, True, transaction) Then
            ' Re-read after cancelling, inside the transaction, to get the vendor, number, store
            ' and dates for the message body.
            SOrder = TransactionSupplyOrderService.GetSupplyOrder(fOrder.TransactionSupplyOrderID, transaction)
            email = GetRejectedNotificationEmailAddress(SOrder)

            ' The notification goes out under the fulfillment order's entity. The recipient is
            ' Nothing when no authorising user's address was found.
            AutoNotificationService.SendAutoNotificationByNoticeType(AutoNotificationType.FulfillmentOrderRejected, GetRejectedNotificationSubject(fOrder), _
                                           GetRejectedNotificationBody(SOrder, currentUser), currentUser.UserID, fOrder.EntityID, Nothing, If(email = UnknownEmail, Nothing, email), Nothing)

        End If

        Return executionStatusList

    End Function

    Private Shared Function GetRejectedNotificationSubject(ByVal fOrder As FulfillmentOrder) As String
        ' Produces the notification type's description, then " | #", then the supply order ID.
        Return String.Format("{0} | #{1}", EnumUtils(Of AutoNotificationType).GetDescription(AutoNotificationType.FulfillmentOrderRejected), fOrder.TransactionSupplyOrderID)
    End Function

    Private Shared Function GetRejectedNotificationBody(supplyOrder As TransactionSupplyOrder, currentUser As BusinessUser) As String
        Dim message As StringBuilder = New StringBuilder()
        With supplyOrder
            message.AppendLine(EnumUtils(Of AutoNotificationType).GetDescription(AutoNotificationType.FulfillmentOrderRejected))
            ' The rejecting user's full name is followed by "of" and the supply order's vendor
            ' name.
            message.AppendLine(String.Format("{0}: {1} {2} {3}", "Rejected By", currentUser.FullName, "of", .sVendor_nm))
            message.AppendLine()
            message.AppendLine(String.Format("{0}: {1}", "Supply Order", .iTransaction_num))
            message.AppendLine(String.Format("{0}: {1}", "Store", EntityService.GetEntityByEntityID(.EntityID).Entity))
            ' The creation time is written as day, abbreviated month, four-digit year and a
            ' 12-hour clock with AM/PM; the required date below shows the date only.
            message.AppendLine(String.Format("{0}: {1}", "Created On", .iEntry_dt.ToString("dd-MMM-yyyy hh:mm:ss tt")))
            message.AppendLine(String.Format("{0}: {1}", "Required On", .iRequired_dt.ToString("dd-MMM-yyyy")))
        End With
        Return message.ToString()
    End Function

    ''' <summary>
    ''' Finds the address of the user who authorised distribution, matched by full name. Returns
    ''' UnknownEmail when no user matches or the user has no address.
    ''' </summary>
    Private Shared Function GetRejectedNotificationEmailAddress(supplyOrder As TransactionSupplyOrder) As String
        Dim authorisedUser As BusinessUser
        Dim email = UnknownEmail

        ' DistributionAuthorisedBy holds a full name, so the user is found the same way
        ' CreateFulfillmentOrder finds its audit user.
        authorisedUser = UserService.GetByFullName(supplyOrder.DistributionAuthorisedBy)

        If Not authorisedUser Is Nothing Then
            ' UnknownEmail is passed as the fallback, so a user with no stored address yields the
            ' same sentinel as a missing user.
            email = UserService.GetEmailByUserID(authorisedUser.UserID, UnknownEmail)
        End If

        Return email
    End Function

    ''' <summary>
    ''' Approves each line still in Ordered state. Available stock is committed and the rest is
    ''' backordered; a backordered line generates a purchase or production order for the
    ''' remainder. Example: order 10, available 6 gives committed 6, backorder 4, and a
    ''' replenishment order for 4.
    ''' </summary>
    Private Shared Function ProcessOrderApprove(ByVal fOrder As FulfillmentOrder, _
                                                ByVal extractedOrderDetailCollection As FulfillmentOrderDetailCollection, _
                                                ByVal currentUser As BusinessUser, _
                                                ByVal applyDate As Date, _
                                                ByVal fulfillmentCentre As FulfillmentCentre, _
                                                ByVal itemList As List(Of IInventoryItem), _
                                                ByVal transaction As SqlClient.SqlTransaction) As ExecutionStatusList

        Dim executionStatusList As New ExecutionStatusList
        Dim committedQty As Double
        Dim generationStatus As ExecutionStatusCode

        If Not (fOrder Is Nothing) Then
            For Each ofd As FulfillmentOrderDetail In fOrder.FulfillmentOrderDetailCollection
                ' Only lines still Ordered are handled. Lines rejected earlier keep their state
                ' and produce no status.
                If ofd.FulfillmentDetailStatus = FulfillmentState.Ordered Then
                    ' For production items at centres that override the availability check,
                    ' nothing is committed, so the whole quantity is backordered and goes to a
                    ' production order.
                    If (ItemService.IsProductionItem(ofd.ItemID) AndAlso fulfillmentCentre.OverrideAvailabilityCheckForProductionOrders) Then
                        committedQty = 0
                    Else
                        ' The request is the full order quantity in the line's order unit.
                        ' CommitAvailableStock returns what was actually committed in that same
                        ' unit.
                        committedQty = CommitAvailableStock(fulfillmentCentre.EntityID, ofd, ofd.OrderQty, transaction)
                    End If

                    ofd.CommitedQty = committedQty
                    ' BackorderQty must be set before GenerateOrder, which orders exactly this
                    ' quantity.
                    ofd.BackorderQty = ofd.OrderQty - committedQty

                    ' Equality means every unit was covered. Any shortfall, however small, sends
                    ' the line down the backorder branch and generates a replenishment order.
                    If committedQty = ofd.OrderQty Then
                        GetOrderDetailStateEngine.PerformStateTransition(ofd, CommitAction)
                        AddOrderDetailPromotionToExecutionStatusList(executionStatusList, ofd)
                    Else
                        GetOrderDetailStateEngine.PerformStateTransition(ofd, BackorderAction)
                        ' Uses the BackorderQty just set above, in the line's order unit.
                        generationStatus = GenerateOrder(ofd, fulfillmentCentre, currentUser, transaction)
                        ' Each backordered line adds exactly one status saying whether a supply
                        ' order was generated or amended, a production order was created, or no
                        ' supplier was found.
                        executionStatusList.Add(GetOrderDetailExecutionStatus(generationStatus, ofd))
                        ' When no supplier item exists, the backorder is zeroed while the line
                        ' stays in Backorder. At release a zero backorder commits the line
                        ' with only the stock already committed.
                        If generationStatus = ExecutionStatusCode.NoVendorEntityItem Then
                            ofd.BackorderQty = 0
                        End If
                    End If
                    ' Audited after quantities and generated IDs are set, so the message shows the
                    ' final split and any generated order number.
                    AuditOrderDetailUpdateOrderApprovedEvent(ofd, currentUser, fulfillmentCentre)
                End If
            Next
        End If

        Return executionStatusList

    End Function

    ''' <summary>
    ''' Tries again to commit stock for backordered lines. Any line whose backorder reaches zero
    ''' is promoted to Committed, including lines zeroed at approval.
    ''' </summary>
    Private Shared Function ProcessOrderRelease(ByVal fOrder As FulfillmentOrder, _
                                                ByVal extractedOrderDetailCollection As FulfillmentOrderDetailCollection, _
                                                ByVal currentUser As BusinessUser, _
                                                ByVal applyDate As Date, _
                                                ByVal fulfillmentCentre As FulfillmentCentre, _
                                                ByVal itemList As List(Of IInventoryItem), _
                                                ByVal transaction As SqlClient.SqlTransaction) As ExecutionStatusList

        Dim executionStatusList As New ExecutionStatusList
        Dim committedQty As Double

        If Not (fOrder Is Nothing) Then
            For Each ofd As FulfillmentOrderDetail In fOrder.FulfillmentOrderDetailCollection
                If ofd.FulfillmentDetailStatus = FulfillmentState.Backorder Then
                    ' Reset for every line so a line with no backorder is not audited with an
                    ' earlier line's quantity.
                    committedQty = 0
                    If ofd.BackorderQty > 0 Then
                        ' Example: backorder 4 with 3 available commits 3, giving committed +3 and
                        ' backorder 1. The line stays in Backorder.
                        committedQty = CommitAvailableStock(fulfillmentCentre.EntityID, ofd, ofd.BackorderQty, transaction)
                        ofd.CommitedQty += committedQty
                        ofd.BackorderQty -= committedQty
                    End If

                    ' Also catches lines whose backorder was zeroed at approval and so skipped the
                    ' commit above.
                    If ofd.BackorderQty = 0 Then
                        GetOrderDetailStateEngine.PerformStateTransition(ofd, CommitAction)
                        AddOrderDetailPromotionToExecutionStatusList(executionStatusList, ofd)
                    End If
                    ' The audit is written only when stock actually moved, so promoting a line
                    ' already at zero backorder leaves no release audit.
                    If committedQty > 0 Then
                        AuditOrderDetailUpdateOrderReleasedEvent(ofd, currentUser, fulfillmentCentre, committedQty)
                    End If
                End If
            Next
        End If

        Return executionStatusList

    End Function

    Private Shared Function ProcessOrderPick(ByVal fOrder As FulfillmentOrder, _
                                             ByVal extractedOrderDetailCollection As FulfillmentOrderDetailCollection, _
                                             ByVal currentUser As BusinessUser, _
                                             ByVal applyDate As Date, _
                                             ByVal fulfillmentCentre As FulfillmentCentre, _
                                             ByVal itemList As List(Of IInventoryItem), _
                                             ByVal transaction As SqlClient.SqlTransaction) As ExecutionStatusList

        ' Declared once outside the loop. When no collection is submitted it stays Nothing for
        ' every line, so each line uses its default quantity.
        Dim extractedOrderDetail As FulfillmentOrderDetail = Nothing
        Dim executionStatusList As New ExecutionStatusList

        If Not (fOrder Is Nothing) Then
            For Each fOrderDetail As FulfillmentOrderDetail In fOrder.FulfillmentOrderDetailCollection
                ' Without a submitted collection each handler falls back to its default
                ' quantity.
                If extractedOrderDetailCollection IsNot Nothing Then
                    extractedOrderDetail = extractedOrderDetailCollection.Item(fOrderDetail.TransactionFulfillmentOrderDetailID)
                End If
                ' Each line reports its own status. Lines in a state that cannot be picked report
                ' NoStateTransitionOrder and are left unchanged.
                executionStatusList.Add(ProcessOrderDetailPick(fOrderDetail, extractedOrderDetail, currentUser, applyDate, fulfillmentCentre, itemList, transaction))
            Next
        End If

        Return executionStatusList

    End Function

    Private Shared Function ProcessOrderPack(ByVal fOrder As FulfillmentOrder, _
                                             ByVal extractedOrderDetailCollection As FulfillmentOrderDetailCollection, _
                                             ByVal currentUser As BusinessUser, _
                                             ByVal applyDate As Date, _
                                             ByVal fulfillmentCentre As FulfillmentCentre, _
                                             ByVal itemList As List(Of IInventoryItem), _
                                             ByVal transaction As SqlClient.SqlTransaction) As ExecutionStatusList

        ' Same lookup pattern as pick: the submitted line for each stored line is found by detail
        ' ID.
        Dim extractedOrderDetail As FulfillmentOrderDetail = Nothing
        Dim executionStatusList As New ExecutionStatusList

        If Not (fOrder Is Nothing) Then
            For Each fOrderDetail As FulfillmentOrderDetail In fOrder.FulfillmentOrderDetailCollection
                If extractedOrderDetailCollection IsNot Nothing Then
                    extractedOrderDetail = extractedOrderDetailCollection.Item(fOrderDetail.TransactionFulfillmentOrderDetailID)
                End If
                ' Lines that cannot be packed from their current state report
                ' NoStateTransitionOrder and keep their quantities.
                executionStatusList.Add(ProcessOrderDetailPack(fOrderDetail, extractedOrderDetail, currentUser, applyDate, fulfillmentCentre, itemList, transaction))
            Next
        End If

        Return executionStatusList

    End Function

    Private Shared Function ProcessOrderDispatch(ByVal fOrder As FulfillmentOrder, _
                                                 ByVal extractedOrderDetailCollection As FulfillmentOrderDetailCollection, _
                                                 ByVal currentUser As BusinessUser, _
                                                 ByVal applyDate As Date, _
                                                 ByVal fulfillmentCentre As FulfillmentCentre, _
                                                 ByVal itemList As List(Of IInventoryItem), _
                                                 ByVal transaction As SqlClient.SqlTransaction) As ExecutionStatusList

        ' Same lookup pattern as pick and pack; it feeds ProcessOrderDetailDispatch, the only
        ' handler that adds to itemList.
        Dim extractedOrderDetail As FulfillmentOrderDetail = Nothing
        Dim executionStatusList As New ExecutionStatusList

        If Not (fOrder Is Nothing) Then
            For Each fOrderDetail As FulfillmentOrderDetail In fOrder.FulfillmentOrderDetailCollection
                If extractedOrderDetailCollection IsNot Nothing Then
                    extractedOrderDetail = extractedOrderDetailCollection.Item(fOrderDetail.TransactionFulfillmentOrderDetailID)
                End If
                ' Every dispatched line adds its inventory item to the shared itemList, which
                ' ProcessOrder sends only after commit.
                executionStatusList.Add(ProcessOrderDetailDispatch(fOrderDetail, extractedOrderDetail, currentUser, applyDate, fulfillmentCentre, itemList, transaction))
            Next
        End If

        Return executionStatusList

    End Function

    ''' <summary>
    ''' The replenishment route depends on the item type. Both routes order the line's current
    ''' BackorderQty.
    ''' </summary>
    Private Shared Function GenerateOrder(ByVal fOrderDetail As FulfillmentOrderDetail, ByVal fulfillmentCentre As FulfillmentCentre, ByVal currentUser As BusinessUser, ByVal transaction As SqlClient.SqlTransaction) As ExecutionStatusCode
        ' Production items go to a production order, and everything else to a supply order from
        ' the item's distributor.
        If ItemService.IsProductionItem(fOrderDetail.ItemID) Then
            Return GenerateProductionOrder(fOrderDetail, fOrderDetail.BackorderQty, fulfillmentCentre, currentUser, transaction)
        Else
            Return GeneratePurchaseOrder(fOrderDetail, fOrderDetail.BackorderQty, fulfillmentCentre, currentUser, transaction)
        End If

    End Function

    ''' <summary>
    ''' Creates a production order for the backordered quantity and records its ID on the line.
    ''' </summary>
    Private Shared Function GenerateProductionOrder(ByVal fOrderDetail As FulfillmentOrderDetail, ByVal orderQty As Double, ByVal fulfillmentCentre As FulfillmentCentre, ByVal currentUser As BusinessUser, ByVal transaction As SqlClient.SqlTransaction) As ExecutionStatusCode
        Dim productionOrderID As New Nullable(Of Integer)(ProductionService.CreateProductionOrderFromFulfillmentOrderDetail(fOrderDetail.TransactionFulfillmentOrderDetailID, orderQty, fulfillmentCentre, currentUser, transaction))

        If productionOrderID.HasValue Then
            ' The ID is stored on the line so that CheckProductionOrderAndMarkProduced and
            ' MarkProduced can later mark that order produced.
            fOrderDetail.GeneratedProductionOrderID = productionOrderID
            Return ExecutionStatusCode.ProductionOrderGenerated
        Else
            ' The same code as a purchase order with no supplier, so ProcessOrderApprove zeroes
            ' the backorder in both cases.
            Return ExecutionStatusCode.NoVendorEntityItem
        End If

    End Function

    ''' <summary>
    ''' Converts from the order unit to the inventory unit, then to the vendor's purchase unit,
    ''' before adding the line. qtyInOrderQtyUnit holds the inventory-unit value. Example: 2
    ''' cases of 12 gives 24 each, which is 4 boxes of 6.
    ''' </summary>
    Private Shared Function AddDetailToSupplyOrder(ByVal purchOrderID As Long, ByVal vendorEntityItem As VendorEntityItem, ByVal orderQty As Double, ByVal orderQtyUnit As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long
        With vendorEntityItem
            Dim item As Item = ItemService.GetByItemID_Reader(.ItemID)
            Dim qtyInOrderQtyUnit As Double = UnitService.ConvertQuantity(orderQtyUnit, item.InventoryUnit, orderQty)
            Dim qtyInSellUnit As Double = UnitService.ConvertQuantity(item.InventoryUnit, .PurchaseUnit, qtyInOrderQtyUnit)
            ' Assigning to the function name sets the return value to the new supply-order line
            ' ID. Price and unit come from the vendor item, and the taxable flag from the item.
            AddDetailToSupplyOrder = InventoryProcessing.AddSupplyOrderDetail(.VendorID, .VendorEntityItemID, purchOrderID, .ItemID, qtyInSellUnit, .PurchaseUnit, .PurchasePrice, item.TaxableFlag, False, False, transaction)
        End With
    End Function

    ''' <summary>
    ''' Uses the same two-step conversion into the existing line's sell unit. The result is
    ''' added to the line's quantity, not written over it.
    ''' </summary>
    Private Shared Sub UpdateSupplyOrderDetailOrderQty(ByVal supplyOrderDetailID As Long, ByVal orderQty As Double, ByVal orderQtyUnit As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
        ' The existing line supplies both the item and the sell unit to convert into, so an
        ' increase is expressed in the unit the line already uses.
        Dim supplyOrderDetail As TransactionSupplyOrderDetail = TransactionSupplyOrderDetailService.ListByID_Reader(supplyOrderDetailID, transaction)
        Dim item As Item = ItemService.GetByItemID_Reader(supplyOrderDetail.ItemID)
        Dim qtyInOrderQtyUnit As Double = UnitService.ConvertQuantity(orderQtyUnit, item.InventoryUnit, orderQty)
        Dim qtyInSellUnit As Double = UnitService.ConvertQuantity(item.InventoryUnit, supplyOrderDetail.sSellUnit_cd, qtyInOrderQtyUnit)

        ' The converted amount is added to the line. Two backorders of 4 each onto the same held
        ' line leave it 8 higher in inventory terms.
        TransactionSupplyOrderDetailService.AddToOrderQty(supplyOrderDetailID, qtyInSellUnit, transaction)
    End Sub

    ''' <summary>
    ''' No supplier items gives Nothing and exactly one is used as is. Several are narrowed by
    ''' the centre's vendor link and the line's vendor item code.
    ''' </summary>
    Public Shared Function GetVendorEntityItem(ByVal supplierID As Long, ByVal fulfillmentCentre As FulfillmentCentre, ByVal vendorItemCode As String, ByVal itemID As Long) As VendorEntityItem
        Dim vendorEntityItem As VendorEntityItem = Nothing
        ' Candidates are the supplier's items for this item at the centre's entity.
        Dim vendorEntityItemList As VendorEntityItemList = VendorEntityItemService.GetVendorEntityItemList(supplierID, fulfillmentCentre.EntityID, itemID)

        If vendorEntityItemList.Count > 1 Then
            ' The narrowed lookup can itself return Nothing, which GeneratePurchaseOrder then
            ' reports as NoVendorEntityItem.
            vendorEntityItem = VendorEntityItemService.GetByFulfillmentCentreSupplierLink(supplierID, fulfillmentCentre.EntityID, fulfillmentCentre.VendorID, itemID, vendorItemCode)
        ElseIf vendorEntityItemList.Count = 1 Then
            vendorEntityItem = vendorEntityItemList(0)
        End If

        Return vendorEntityItem

    End Function

    ''' <summary>
    ''' Backorders a non-production item onto a held supply order for the item's distributor. An
    ''' existing held order for the same entity and supplier is reused: its line for the item is
    ''' increased, or a new line is added. Otherwise a new held order is created. Returns
    ''' NoVendorEntityItem when there is no entity item, no distributor or no supplier item.
    ''' </summary>
    Public Shared Function GeneratePurchaseOrder(ByVal fOrderDetail As FulfillmentOrderDetail, ByVal orderQty As Double, ByVal fulfillmentCentre As FulfillmentCentre, ByVal currentUser As BusinessUser, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As ExecutionStatusCode
        Dim tSupplyOrderID As Long, tSupplyOrderDetailID As Long = 0
        ' Stays NoVendorEntityItem unless a supplier item is found, so every early exit reports
        ' that code.
        Dim status As ExecutionStatusCode = ExecutionStatusCode.NoVendorEntityItem
        Dim fEntityID As Long = fulfillmentCentre.EntityID
        ' The centre's own item record is the one that names the distributor to buy from.
        Dim item As EntityItem = EntityItemService.GetByEntityIDItemID_Reader(fEntityID, fOrderDetail.ItemID)

        If Not (item Is Nothing) Then
            Dim supplierID As Long = item.DistributorID

            Dim vendorEntityItem As VendorEntityItem = Nothing
            ' Long.MinValue marks an item with no distributor.
            If supplierID <> Long.MinValue Then
                vendorEntityItem = GetVendorEntityItem(supplierID, fulfillmentCentre, fOrderDetail.OrderItemCode, fOrderDetail.ItemID)
            End If

            If Not vendorEntityItem Is Nothing Then
                ' One held order is shared per entity and supplier, so backorders for several
                ' lines from the same distributor collect on a single order.
                tSupplyOrderID = TransactionSupplyOrderService.ListHold(fEntityID, supplierID, transaction)
                ' Comparing a Long with Nothing compares with 0, so 0 here means no held order
                ' exists.
                If tSupplyOrderID = Nothing Then
                    ' The new held order takes the line's required date and the approving user's
                    ' full name.
                    tSupplyOrderID = TransactionSupplyOrderService.InsertHold(fEntityID, supplierID, fOrderDetail.RequiredDate, currentUser.FullName, transaction)
                    tSupplyOrderDetailID = AddDetailToSupplyOrder(tSupplyOrderID, vendorEntityItem, orderQty, fOrderDetail.OrderPurchaseUnitCode, transaction)
                    status = ExecutionStatusCode.SupplyOrderGenerated
                Else
                    ' A line is matched by item and vendor code. The same item under another
                    ' vendor code gets its own line.
                    tSupplyOrderDetailID = TransactionSupplyOrderDetailService.GetBySupplyOrderIDAndItem(tSupplyOrderID, fOrderDetail.ItemID, vendorEntityItem.VendorCode, transaction)
                    If tSupplyOrderDetailID = Nothing Then
                        tSupplyOrderDetailID = AddDetailToSupplyOrder(tSupplyOrderID, vendorEntityItem, orderQty, fOrderDetail.OrderPurchaseUnitCode, transaction)
                    Else
                        UpdateSupplyOrderDetailOrderQty(tSupplyOrderDetailID, orderQty, fOrderDetail.OrderPurchaseUnitCode, transaction)
                    End If
                    ' Reported as amended whether a line was added or an existing line was
                    ' increased.
                    status = ExecutionStatusCode.SupplyOrderAmmended
                End If
                ' Set for both new and amended orders, so the line records which supply order
                ' carries its backorder.
                fOrderDetail.GeneratedSupplyOrderID = New Nullable(Of Long)(tSupplyOrderID)
            End If
        End If

        Return status

    End Function

#Region "Execution Status"

    Private Shared Function GetOrderDetailExecutionStatus(ByVal executionCode As ExecutionStatusCode, ByVal fOrderDetail As FulfillmentOrderDetail) As ExecutionStatus
        ' ExecutionState is read when the status is built, so callers build it after the
        ' transition to report the new state. ExecutionText carries the item code for display.
        Return New ExecutionStatus(executionCode, GetType(FulfillmentOrderDetail), fOrderDetail.TransactionFulfillmentOrderDetailID) With { _
        .ExecutionState = fOrderDetail.State, _
        .ExecutionText = fOrderDetail.OrderItemCode}
    End Function

    Private Shared Sub AddOrderDetailPromotionToExecutionStatusList(ByVal executionStatusList As ExecutionStatusList, ByVal fOrderDetail As FulfillmentOrderDetail)
        ' Gives a Promoted status with the line's post-transition state, used when approval or
        ' release moves a line to Committed.
        executionStatusList.Add(GetOrderDetailExecutionStatus(ExecutionStatusCode.Promoted, fOrderDetail))
    End Sub

    Private Shared Function GetOrderExecutionStatus(ByVal executionCode As ExecutionStatusCode, ByVal fOrder As FulfillmentOrder) As ExecutionStatus
        ' The order's state is captured at creation, so a status built before a transition shows
        ' the old state.
        Return New ExecutionStatus(executionCode, GetType(FulfillmentOrder), fOrder.TransactionFulfillmentOrderID) With { _
        .ExecutionState = fOrder.State}
    End Function

    Private Shared Sub AddOrderPromotionToExecutionStatusList(ByVal executionStatusList As ExecutionStatusList, ByVal fOrder As FulfillmentOrder)
        executionStatusList.Add(GetOrderExecutionStatus(ExecutionStatusCode.Promoted, fOrder))
    End Sub

#End Region

#End Region

#Region "OrderDetail Actions"

    ''' <summary>
    ''' Detail-level counterpart of ProcessOrder; it supports only reject, pick, pack and
    ''' dispatch.
    ''' </summary>
    Public Shared Function ProcessOrderDetail(ByVal extractedOrderDetail As FulfillmentOrderDetail, ByVal currentUser As BusinessUser, ByVal applyDate As Date, ByVal actionName As String) As ExecutionStatusList

        Dim processFunction As ProcessOrderDetailDelegate = Nothing
        Dim hasPermission As Boolean = False
        ' Only these four actions are accepted here. Approve, Release, Commit and Backorder are
        ' order-level only, and ask for InvalidAction here.
        Select Case actionName
            Case RejectAction
                processFunction = AddressOf ProcessOrderDetailReject
                hasPermission = currentUser.HasPermission(Permission.Task.CanRejectOrders)
            Case PickAction
                processFunction = AddressOf ProcessOrderDetailPick
                hasPermission = currentUser.HasPermission(Permission.Task.CanPickPackDispatchOrders)
            Case PackAction
                processFunction = AddressOf ProcessOrderDetailPack
                hasPermission = currentUser.HasPermission(Permission.Task.CanPickPackDispatchOrders)
            Case DispatchAction
                processFunction = AddressOf ProcessOrderDetailDispatch
                hasPermission = currentUser.HasPermission(Permission.Task.CanPickPackDispatchOrders)
        End Select

        If Not processFunction Is Nothing Then
            If hasPermission Then
                Return ProcessOrderDetail(extractedOrderDetail, currentUser, applyDate, actionName, processFunction)
            Else
                ' The NoPermission status is built from the submitted line without any database
                ' read.
                Return New ExecutionStatusList(GetOrderDetailExecutionStatus(ExecutionStatusCode.NoPermission, extractedOrderDetail))
            End If
        Else
            ' Unlike the order path, the InvalidAction status carries the rejected action name.
            Return New ExecutionStatusList(New ExecutionStatus(ExecutionStatusCode.InvalidAction, actionName))
        End If

    End Function

    ''' <summary>
    ''' Loads the whole order so its header can follow the changed line in the same transaction.
    ''' Failure handling matches the order-level path.
    ''' </summary>
    Private Shared Function ProcessOrderDetail(ByVal extractedOrderDetail As FulfillmentOrderDetail, ByVal currentUser As BusinessUser, ByVal applyDate As Date, ByVal actionName As String, ByVal processFunction As ProcessOrderDetailDelegate) As ExecutionStatusList
        Dim transaction As SqlClient.SqlTransaction
        Dim fOrder As FulfillmentOrder
        Dim transactionFulfillmentOrderDetailID As Integer
        Dim fOrderDetail As FulfillmentOrderDetail
        Dim executionStatusList As New ExecutionStatusList
        Dim fulfillmentCentre As FulfillmentCentre
        Dim itemList As List(Of IInventoryItem) = New List(Of IInventoryItem)

        ' Only the ID is used; the handlers get the reloaded line as their first argument and the
        ' submitted one as their second.
        transactionFulfillmentOrderDetailID = extractedOrderDetail.TransactionFulfillmentOrderDetailID
        transaction = DataUtility.BeginTransaction(, IsolationLevel.RepeatableRead)
        Try
            ' The whole order is loaded so that CheckAndPerformOrderTransition can judge the
            ' header from every line and not only from the changed one.
            fOrder = GetFulfillmentOrderWithDetailList_ByTransactionFulfillmentOrderDetailID(transactionFulfillmentOrderDetailID, transaction)
            fulfillmentCentre = GetFulfillmentCentre(fOrder.FulfillmentCentreID) 'do this here once before processing orderdetail, to increase performance

            fOrderDetail = GetCurrentFulfillmentOrderDetail(fOrder)
            ' The line status comes first in the result and the header status second.
            executionStatusList.Add(processFunction.Invoke(fOrderDetail, extractedOrderDetail, currentUser, applyDate, fulfillmentCentre, itemList, transaction))
            ' The header follows the changed line. Example: dispatching the last Packing line of
            ' an order whose other lines are Complete moves the order to Complete.
            executionStatusList.Add(CheckAndPerformOrderTransition(fOrder, currentUser, applyDate, fulfillmentCentre, transaction))
            ' Writes the header and every line, including lines this action did not change.
            UpdateFulfillmentOrderWithDetailList(fOrder, transaction)

            DataUtility.CommitTransaction(transaction)

            'SendInventory Message To Queue
            If Not (itemList Is Nothing) AndAlso itemList.Count > 0 Then
                ' Runs only after the commit, and only dispatch adds items, so pick, pack and
                ' reject send nothing.
                InventoryProcessing.SendInventoryMessages(itemList)
            End If

        Catch ex As Exception
            DataUtility.RollbackTransaction(transaction)
            ExceptionPolicy.HandleException(ex, "Service Policy")
            executionStatusList = ExecutionStatusList.DatabaseIssue()
        End Try

        Return executionStatusList

    End Function

    ''' <summary>
    ''' The status stays NoStateTransitionOrder unless the engine allows rejecting from the
    ''' line's current state.
    ''' </summary>
    Private Shared Function ProcessOrderDetailReject(ByVal fOrderDetail As FulfillmentOrderDetail, ByVal extractedOrderDetail As FulfillmentOrderDetail, ByVal currentUser As BusinessUser, ByVal applyDate As Date, ByVal fulfillmentCentre As FulfillmentCentre, ByVal itemList As List(Of IInventoryItem), ByVal transaction As SqlClient.SqlTransaction) As ExecutionStatus

        ' The default status already names this line, so a refused reject still identifies which
        ' line it concerned.
        Dim executionStatus As ExecutionStatus = GetOrderDetailExecutionStatus(ExecutionStatusCode.NoStateTransitionOrder, fOrderDetail)

        If Not (fOrderDetail Is Nothing) Then
            ' The engine is consulted for the line's current state. A line already Committed or
            ' Backorder reports NoStateTransitionOrder and is not changed.
            If GetOrderDetailStateEngine.ContainsStateTransition(fOrderDetail.State, RejectAction) Then
                GetOrderDetailStateEngine.PerformStateTransition(fOrderDetail, RejectAction)
                executionStatus = GetOrderDetailExecutionStatus(ExecutionStatusCode.Rejected, fOrderDetail)
                ' Audits the full order quantity, since rejecting a line drops all of it.
                AuditOrderDetailUpdateEvent(fOrderDetail, currentUser, fOrderDetail.OrderQty, fulfillmentCentre)
            End If
        End If

        Return executionStatus

    End Function

    ''' <summary>
    ''' The pick quantity comes from the submitted line, or defaults to the committed quantity.
    ''' The difference from the committed quantity is committed or released before the state
    ''' changes, so CommitedQty equals the picked quantity afterwards. Example: committed 8,
    ''' pick 10 commits 2 more; pick 6 releases 2.
    ''' </summary>
    Private Shared Function ProcessOrderDetailPick(ByVal fOrderDetail As FulfillmentOrderDetail, ByVal extractedOrderDetail As FulfillmentOrderDetail, ByVal currentUser As BusinessUser, ByVal applyDate As Date, ByVal fulfillmentCentre As FulfillmentCentre, ByVal itemList As List(Of IInventoryItem), ByVal transaction As SqlClient.SqlTransaction) As ExecutionStatus

        ' The default status describes the line before any change. It is replaced only when the
        ' pick goes ahead.
        Dim executionStatus As ExecutionStatus = GetOrderDetailExecutionStatus(ExecutionStatusCode.NoStateTransitionOrder, fOrderDetail)
        Dim pickQty As Double

        If Not (fOrderDetail Is Nothing) Then
            If GetOrderDetailStateEngine.ContainsStateTransition(fOrderDetail.State, PickAction) Then
                ' Without a submitted line the default is the committed quantity, so diffCommit
                ' below is 0 and no stock moves.
                pickQty = If(extractedOrderDetail IsNot Nothing, extractedOrderDetail.PickQty, fOrderDetail.CommitedQty)
                Dim diffCommit As Double = pickQty - fOrderDetail.CommitedQty
                If diffCommit <> 0 Then
                    ' Runs before the transition, using the line's current CommitedQty as the
                    ' base. CommitStockPostRelease then raises or lowers CommitedQty to the picked
                    ' amount.
                    CommitStockPostRelease(fulfillmentCentre.EntityID, fOrderDetail, diffCommit, transaction)
                End If
                GetOrderDetailStateEngine.PerformStateTransition(fOrderDetail, PickAction)
                ' The picked quantity is stored after the transition, so the status built next
                ' shows the new state and the audit shows this quantity.
                fOrderDetail.PickQty = pickQty
                executionStatus = GetOrderDetailExecutionStatus(ExecutionStatusCode.Promoted, fOrderDetail)
                AuditOrderDetailUpdateEvent(fOrderDetail, currentUser, fOrderDetail.PickQty, fulfillmentCentre)
            End If
        End If

        Return executionStatus

    End Function

    ''' <summary>
    ''' Same pattern as pick. The default is the picked quantity, but the difference is still
    ''' taken against CommitedQty, so committed stock ends equal to the packed quantity.
    ''' </summary>
    Private Shared Function ProcessOrderDetailPack(ByVal fOrderDetail As FulfillmentOrderDetail, ByVal extractedOrderDetail As FulfillmentOrderDetail, ByVal currentUser As BusinessUser, ByVal applyDate As Date, ByVal fulfillmentCentre As FulfillmentCentre, ByVal itemList As List(Of IInventoryItem), ByVal transaction As SqlClient.SqlTransaction) As ExecutionStatus

        Dim executionStatus As ExecutionStatus = GetOrderDetailExecutionStatus(ExecutionStatusCode.NoStateTransitionOrder, fOrderDetail)
        Dim packQty As Double

        If Not (fOrderDetail Is Nothing) Then
            If GetOrderDetailStateEngine.ContainsStateTransition(fOrderDetail.State, PackAction) Then
                ' The default is the picked quantity. When pick is disabled, PickQty is whatever
                ' the line already holds.
                packQty = If(extractedOrderDetail IsNot Nothing, extractedOrderDetail.PackQty, fOrderDetail.PickQty)
                ' Taken against CommitedQty rather than PickQty. Example: committed 8 and packed 7
                ' releases 1, leaving committed 7.
                Dim diffCommit As Double = packQty - fOrderDetail.CommitedQty
                If diffCommit <> 0 Then
                    CommitStockPostRelease(fulfillmentCentre.EntityID, fOrderDetail, diffCommit, transaction)
                End If
                GetOrderDetailStateEngine.PerformStateTransition(fOrderDetail, PackAction)
                fOrderDetail.PackQty = packQty
                executionStatus = GetOrderDetailExecutionStatus(ExecutionStatusCode.Promoted, fOrderDetail)
                AuditOrderDetailUpdateEvent(fOrderDetail, currentUser, fOrderDetail.PackQty, fulfillmentCentre)
            End If
        End If

        Return executionStatus
    End Function

    ''' <summary>
    ''' Dispatches a line. Committed stock is first brought to the dispatched quantity. The
    ''' quantity is then converted to the inventory unit and priced, and inventory is moved. Any
    ''' production order is marked produced before the line state changes.
    ''' </summary>
    Private Shared Function ProcessOrderDetailDispatch(ByVal fOrderDetail As FulfillmentOrderDetail, ByVal extractedOrderDetail As FulfillmentOrderDetail, ByVal currentUser As BusinessUser, ByVal applyDate As Date, ByVal fulfillmentCentre As FulfillmentCentre, ByVal itemList As List(Of IInventoryItem), ByVal transaction As SqlClient.SqlTransaction) As ExecutionStatus

        Dim executionStatus As ExecutionStatus = GetOrderDetailExecutionStatus(ExecutionStatusCode.NoStateTransitionOrder, fOrderDetail)
        Dim dispatchQty As Double
        Dim dispatchQtyUOM As Double
        Dim diffCommit As Double
        Dim salesAmount As Decimal

        If Not (fOrderDetail Is Nothing) Then
            If GetOrderDetailStateEngine.ContainsStateTransition(fOrderDetail.State, DispatchAction) Then
                ' The default is the packed quantity. When packing is disabled, the value comes
                ' from whatever PackQty holds.
                dispatchQty = If(extractedOrderDetail IsNot Nothing, extractedOrderDetail.DispatchQty, fOrderDetail.PackQty)
                ' The adjustment runs before FulfillmentDispatch, so committed stock already
                ' matches what leaves inventory.
                diffCommit = dispatchQty - fOrderDetail.CommitedQty
                If diffCommit <> 0 Then
                    CommitStockPostRelease(fulfillmentCentre.EntityID, fOrderDetail, diffCommit, transaction)
                End If
                ' The item's inventory unit is needed both to convert the quantity and to name the
                ' unit in the dispatch log.
                Dim inventoryUOM As String = ItemService.GetByItemID_Reader(fOrderDetail.ItemID).InventoryUnit
                ' Example: 2 cases of 12 give 24 in the inventory unit. Inventory moves in this
                ' unit, while the line keeps the order-unit figure.
                dispatchQtyUOM = UnitService.ConvertQuantity(fOrderDetail.OrderPurchaseUnitCode, inventoryUOM, dispatchQty)
                ' Sales amount is the inventory quantity times the sale unit price divided by
                ' the conversion rate. A zero rate gives 0 instead of a division error.
                ' Example: 24 in inventory units, price 48, rate 12 gives 24 × 4 = 96.
                salesAmount = If(fOrderDetail.OrderItemConvRate = 0, 0, dispatchQtyUOM * (fOrderDetail.OrderSaleUnitPrice / fOrderDetail.OrderItemConvRate))

                ' The stock leaves inventory inside the transaction. The inventory item is queued
                ' for messaging only after ProcessOrder or ProcessOrderDetail commits.
                FulfillmentDispatch(fOrderDetail.TransactionFulfillmentOrderDetailID, fulfillmentCentre.EntityID, fOrderDetail.ItemID, applyDate, dispatchQtyUOM, salesAmount, inventoryUOM, itemList, transaction)
                ' Runs before the state change and inside the same transaction, so a production
                ' failure leaves the line undispatched.
                MarkProduced(fOrderDetail, currentUser, applyDate, fulfillmentCentre.EntityID, transaction)

                GetOrderDetailStateEngine.PerformStateTransition(fOrderDetail, DispatchAction)
                ' Stored in the order unit, the same unit as the other line quantities; the log
                ' holds the inventory-unit figure.
                fOrderDetail.DispatchQty = dispatchQty
                executionStatus = GetOrderDetailExecutionStatus(ExecutionStatusCode.Promoted, fOrderDetail)
                AuditOrderDetailUpdateEvent(fOrderDetail, currentUser, fOrderDetail.DispatchQty, fulfillmentCentre)
            End If
        End If

        Return executionStatus

    End Function

    ''' <summary>
    ''' Commits (positive) or uncommits (negative) stock after release. A positive amount also
    ''' comes off the backorder. A negative amount returns stock but does not add to the
    ''' backorder. Example: committed 8, backorder 2, amount -3 gives committed 5, backorder 2.
    ''' Amount +3 gives committed 11, backorder -1, which the clamp below turns into 0.
    ''' </summary>
    Private Shared Sub CommitStockPostRelease(ByVal entityID As Long, ByVal fOrderDetail As FulfillmentOrderDetail, ByVal commitQtyInPurUnit As Double, ByVal transaction As SqlClient.SqlTransaction)
        ' Stock moves first. The line's quantities are adjusted only if CommitStock did not throw.
        CommitStock(entityID, fOrderDetail, commitQtyInPurUnit, transaction)
        fOrderDetail.CommitedQty += commitQtyInPurUnit
        If commitQtyInPurUnit > 0 Then
            fOrderDetail.BackorderQty -= commitQtyInPurUnit
        End If
        If fOrderDetail.BackorderQty < 0 Then
            fOrderDetail.BackorderQty = 0 'Just to prevent invalid Backorder qty due to any precision issue
        End If
    End Sub

    ''' <summary>
    ''' Before release the backorder moves in step with the committed quantity for either sign,
    ''' and there is no clamp. Example: committed 6, backorder 4, amount +4 gives committed 10,
    ''' backorder 0.
    ''' </summary>
    Private Shared Sub CommitStockPreRelease(ByVal entityID As Long, ByVal fOrderDetail As FulfillmentOrderDetail, ByVal commitQtyInPurUnit As Double, ByVal transaction As SqlClient.SqlTransaction)
        ' Used by allocation before release. Example: committed 6, backorder 4 and amount -2 give
        ' committed 4, backorder 6.
        CommitStock(entityID, fOrderDetail, commitQtyInPurUnit, transaction)
        fOrderDetail.CommitedQty += commitQtyInPurUnit
        fOrderDetail.BackorderQty -= commitQtyInPurUnit
    End Sub

    ''' <summary>
    ''' Integer.MinValue marks no production order, the value UpdateFulfillmentOrderDetail
    ''' writes for a missing ID.
    ''' </summary>
    Private Shared Sub MarkProduced(ByVal fOrderDetail As FulfillmentOrderDetail, ByVal currentUser As BusinessUser, ByVal applyDate As Date, ByVal entityID As Long, ByVal transaction As SqlClient.SqlTransaction)
        With fOrderDetail
            ' Unlike CheckProductionOrderAndMarkProduced, this does not require the line to be
            ' Committed; dispatch marks production orders produced in whatever state the line
            ' holds.
            If .GeneratedProductionOrderID.HasValue AndAlso Not .GeneratedProductionOrderID = Integer.MinValue Then
                ProductionService.ProcessOrderProduce(.GeneratedProductionOrderID.Value, currentUser, applyDate, entityID, transaction)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Records who did each action and when. Approve and Dispatch also update the supply order.
    ''' Dispatch sets the caller's status reference to "DispatchReport".
    ''' </summary>
    Private Shared Sub ApplyTimeAndUserStamp(ByVal fOrder As FulfillmentOrder, ByVal actionName As String, ByVal currentUser As BusinessUser, _
                                            ByVal applyDate As Date, ByRef executionStatus As ExecutionStatus, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)

        If Not (fOrder Is Nothing) Then
            ' Only Approve and Dispatch reach outside the fulfillment order; the other four
            ' actions set fields on the in-memory order, which the caller's save then writes.
            Select Case actionName
                Case ApproveAction
                    fOrder.ApproveBy = currentUser.FullName
                    fOrder.ApproveDate = applyDate
                    ' The supply order records the same approver and date as the fulfillment
                    ' order.
                    TransactionSupplyOrderService.FulfillmentApprove(fOrder.TransactionSupplyOrderID, currentUser.FullName, applyDate, transaction)
                Case PickAction
                    fOrder.PickBy = currentUser.FullName
                    fOrder.PickDate = applyDate
                Case PackAction
                    fOrder.PackBy = currentUser.FullName
                    fOrder.PackDate = applyDate
                Case DispatchAction
                    fOrder.DispatchBy = currentUser.FullName
                    fOrder.DispatchDate = applyDate
                    TransactionSupplyOrderService.FulfillmentDispatch(fOrder.TransactionSupplyOrderID, fOrder.TransactionFulfillmentOrderID, currentUser.FullName, applyDate, transaction)
                    ' The status object is changed in place, so the ExecutionStatus already held
                    ' by the caller carries the marker once this returns.
                    executionStatus.StringReference = "DispatchReport"
                Case RejectAction
                    fOrder.RejectBy = currentUser.FullName
                    fOrder.RejectDate = applyDate
                Case ReleaseAction
                    fOrder.ReleaseBy = currentUser.FullName
                    fOrder.ReleaseDate = applyDate
            End Select
        End If
    End Sub

#Region "Inventory Handling"

    ''' <summary>
    ''' Commits as much of the requested quantity as stock allows and returns what was
    ''' committed, in the line's order unit. The request goes into the inventory unit, is capped
    ''' at available stock (negative stock counts as 0), is committed, then comes back to the
    ''' order unit. Example: request 3 cases of 12 gives 36; with 30 available, 30 are committed
    ''' and 2.5 cases are returned. A zero request or no stock returns 0 and commits nothing.
    ''' </summary>
    Private Shared Function CommitAvailableStock(ByVal entityID As Long, ByVal fOrderDetail As FulfillmentOrderDetail, ByVal tryCommitQtyInPurUnit As Double, ByVal transaction As SqlClient.SqlTransaction) As Double
        Dim committedQty As Double = 0
        If tryCommitQtyInPurUnit <> 0 Then
            ' Available stock is read inside the caller's transaction, so the read and the commit
            ' below see the same figure.
            Dim availQty As Double = FulfillmentService.GetAvailableQty(entityID, fOrderDetail.ItemID, transaction)
            Dim pUOM As String = ItemService.GetByItemID_Reader(fOrderDetail.ItemID).InventoryUnit
            Dim tryCommitQtyInIUnit As Double = UnitService.ConvertQuantity(fOrderDetail.OrderPurchaseUnitCode, pUOM, tryCommitQtyInPurUnit)
            ' Negative stock counts as 0, so a line cannot commit against a deficit.
            Dim actualCommitQtyInIUnit As Double = Math.Min(tryCommitQtyInIUnit, Math.Max(availQty, 0))
            If actualCommitQtyInIUnit > 0 Then
                FulfillmentService.FulfillmentCommit(entityID, fOrderDetail.ItemID, actualCommitQtyInIUnit, transaction)
                ' Converted back into the order unit, so the caller can add it directly to
                ' CommitedQty and subtract it from BackorderQty.
                committedQty = UnitService.ConvertQuantity(pUOM, fOrderDetail.OrderPurchaseUnitCode, actualCommitQtyInIUnit)
            End If
        End If
        Return committedQty
    End Function

    ''' <summary>
    ''' Unlike CommitAvailableStock, this does not check availability. The full amount is
    ''' converted to the inventory unit and committed, and a negative amount releases stock.
    ''' Zero is skipped.
    ''' </summary>
    Private Shared Sub CommitStock(ByVal entityID As Long, ByVal fOrderDetail As FulfillmentOrderDetail, ByVal commitQtyInPurUnit As Double, ByVal transaction As SqlClient.SqlTransaction)
        If commitQtyInPurUnit <> 0 Then
            Dim pUOM As String = ItemService.GetByItemID_Reader(fOrderDetail.ItemID).InventoryUnit
            Dim commitQtyInPUnit As Double = UnitService.ConvertQuantity(fOrderDetail.OrderPurchaseUnitCode, pUOM, commitQtyInPurUnit)
            ' Positive amounts reserve stock and negative ones release it, in the inventory unit,
            ' with no cap at what is available.
            FulfillmentService.FulfillmentCommit(entityID, fOrderDetail.ItemID, commitQtyInPUnit, transaction)
        End If
    End Sub

#End Region

#End Region

#Region "Order Transition Logic"

#Region "Predicates"

    Private Shared Function ShouldClearBackorder(ByVal vendorid As Long, ByVal entityID As Long) As Boolean
        ' Passes the vendor and entity to VendorEntityService and returns its answer unchanged.
        Return VendorEntityService.ShouldAutoClearBackorders(vendorid, entityID)
    End Function

    ''' <summary>
    ''' Picks which line states count toward the order state. Before release only Backorder and
    ''' Committed count. After release the pick, pack and dispatch states count too. Ordered and
    ''' Rejected lines never count, so one rejected line does not hold the order back.
    ''' </summary>
    Private Shared Function IsOrderRelevantStatus(ByVal fState As FulfillmentState, ByVal isPostRelease As Boolean) As Boolean
        If isPostRelease Then
            ' Complete counts only after release. Before release, lines that have reached pick or
            ' later cannot shape the order state.
            Return fState = FulfillmentState.Backorder OrElse fState = FulfillmentState.Committed OrElse fState = FulfillmentState.InProgress OrElse fState = FulfillmentState.Packing OrElse fState = FulfillmentState.Complete
        Else
            ' Example before release: lines Committed and InProgress. Only the Committed line
            ' counts, so the target is Committed.
            Return fState = FulfillmentState.Backorder OrElse fState = FulfillmentState.Committed
        End If
    End Function

#End Region

    ''' <summary>
    ''' Moves the order header to match its lines after detail-level changes. The move is made
    ''' only when the order engine has a transition from the current header state under the
    ''' derived action. It then stamps user and time and writes an audit entry. When there is no
    ''' single target or no valid transition, NoStateTransitionOrder is returned and the header
    ''' is left alone.
    ''' </summary>
    Private Shared Function CheckAndPerformOrderTransition(ByVal fOrder As FulfillmentOrder, ByVal currentUser As BusinessUser, ByVal applyDate As Date, ByVal fulfillmentCentre As FulfillmentCentre, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As ExecutionStatus

        Dim newOrderState As FulfillmentState
        Dim executionStatus As ExecutionStatus = GetOrderExecutionStatus(ExecutionStatusCode.NoStateTransitionOrder, fOrder)
        ' Fetched once and used for both the action lookup and the transition.
        Dim stateEngine As StateEngine = GetOrderStateEngine()
        Dim sAction As String

        newOrderState = GetNewOrderState(fOrder)
        ' -1 is the "no single target" value from GetNewOrderState, not a real state.
        If newOrderState <> -1 Then
            ' The order engine has no Committed state. All lines committed therefore means
            ' Approved to Released, which is the transition registered under the Release action.
            If newOrderState = FulfillmentState.Committed Then   'if order is to be committed, manually apply the Release action here
                sAction = ReleaseAction
            Else
                ' For other targets the engine is asked for a direct action from the current
                ' state. Example: Packing to Complete gives Dispatch.
                sAction = stateEngine.GetAction(fOrder.State, New State(newOrderState))
            End If

            If Not sAction = String.Empty Then
                ' Checked against the current state, so a Release derived while the order is still
                ' Ordered does nothing.
                If stateEngine.ContainsStateTransition(fOrder.State, sAction) Then
                    stateEngine.PerformStateTransition(fOrder, sAction)
                    executionStatus = GetOrderExecutionStatus(ExecutionStatusCode.StateTransitioned, fOrder)
                    ' Stamped with the derived action, so an automatic release sets ReleaseBy and
                    ' ReleaseDate. An automatic dispatch also updates the supply order and sets
                    ' the report reference.
                    ApplyTimeAndUserStamp(fOrder, sAction, currentUser, applyDate, executionStatus, transaction)
                    AuditOrderUpdateEvent(fOrder, currentUser, fulfillmentCentre)
                End If
            End If
        End If

        Return executionStatus

    End Function

    ''' <summary>
    ''' Derives one target state for the order from its detail lines. If every line is Rejected,
    ''' the target is Rejected. This also holds when the order has no lines at all, because
    ''' fSame starts True. Otherwise, when every relevant line shares one state, that state is
    ''' the target; mixed states give -1 (no change). Example before release: lines Committed,
    ''' Committed, Rejected give Committed. Lines Committed and Backorder give -1.
    ''' </summary>
    Private Shared Function GetNewOrderState(ByVal fOrder As FulfillmentOrder) As FulfillmentState

        ' -1 is not a member; it stands for "no target found yet".
        Dim newOrderState As FulfillmentState = -1
        Dim status As FulfillmentState
        Dim sameState As Boolean = True
        Dim fSame As Boolean = True
        Dim isPostRelease As Boolean
        Dim funcState As FulfillmentState

        isPostRelease = IsOrderPostRelease(fOrder)
        For Each ofd As FulfillmentOrderDetail In fOrder.FulfillmentOrderDetailCollection
            status = GetFulfillmentState(ofd.FulfillmentDetailStatus)
            ' Any non-Rejected line clears fSame, so a single live line stops the whole order
            ' being rejected.
            If status <> FulfillmentState.Rejected Then
                fSame = False
            End If

            If newOrderState = -1 Then
                ' The first relevant line sets the candidate. Later relevant lines only disprove
                ' it by differing.
                If (IsOrderRelevantStatus(status, isPostRelease)) Then
                    newOrderState = status
                End If
            ElseIf (IsOrderRelevantStatus(status, isPostRelease)) AndAlso status <> newOrderState Then
                sameState = False
            End If
        Next

        If fSame Then
            funcState = FulfillmentState.Rejected
        ElseIf newOrderState <> -1 AndAlso sameState <> False Then
            funcState = newOrderState
        Else
            funcState = -1
        End If

        Return funcState

    End Function

    ''' <summary>
    ''' An ID of 0 means no current line, and Nothing is returned.
    ''' </summary>
    Private Shared Function GetCurrentFulfillmentOrderDetail(ByVal fOrder As FulfillmentOrder) As FulfillmentOrderDetail
        Dim fOrderDetail As FulfillmentOrderDetail = Nothing
        ' The Item lookup uses the detail ID, so a current ID that is not in the loaded collection
        ' is resolved by the collection's own indexer.
        If fOrder.CurrentFulfillmentOrderDetailID <> 0 Then
            fOrderDetail = fOrder.FulfillmentOrderDetailCollection.Item(fOrder.CurrentFulfillmentOrderDetailID)
        End If
        Return fOrderDetail
    End Function

    ''' <summary>
    ''' Required dates are copied from the submitted order only when approving an order still in
    ''' Ordered state, before the transition. The action is performed only if the engine has a
    ''' transition for it from the current state.
    ''' </summary>
    Private Shared Function UpdateOrderAndTransitionState(ByVal fOrder As FulfillmentOrder, ByVal extractedOrder As FulfillmentOrder, ByVal actionName As String, ByVal currentUser As BusinessUser, ByVal applyDate As Date, ByVal fulfillmentCentre As FulfillmentCentre) As ExecutionStatus

        ' The submitted order's required dates are copied only on approval, so a planner's date
        ' edits reach the database through Approve and not through any other action.
        If fOrder.FulfillmentStatus = FulfillmentState.Ordered AndAlso actionName = ApproveAction Then
            UpdateOrder(fOrder, extractedOrder)
        End If

        Dim stateEngine As StateEngine = GetOrderStateEngine()
        Dim executionStatus As ExecutionStatus

        ' Peek answers without changing the order. Nothing means the action is not valid from the
        ' current state.
        If stateEngine.PeekStateTransition(fOrder, actionName) <> Nothing Then
            stateEngine.PerformStateTransition(fOrder, actionName)
            ' The audit runs after the transition, so its title describes the new state.
            AuditOrderUpdateEvent(fOrder, currentUser, fulfillmentCentre)
            executionStatus = GetOrderExecutionStatus(ExecutionStatusCode.StateTransitioned, fOrder)
        Else
            executionStatus = GetOrderExecutionStatus(ExecutionStatusCode.NoStateTransitionOrder, fOrder)
        End If

        Return executionStatus

    End Function

    ''' <summary>
    ''' Dates are copied only when the submitted order has the same ID.
    ''' </summary>
    Private Shared Sub UpdateOrder(ByVal fOrder As FulfillmentOrder, ByVal extractedOrder As FulfillmentOrder)
        With fOrder
            ' Guards against copying dates from a different order.
            If .TransactionFulfillmentOrderID = extractedOrder.TransactionFulfillmentOrderID Then
                .RequiredPickDate = extractedOrder.RequiredPickDate
                .RequiredPackDate = extractedOrder.RequiredPackDate
                .RequiredDispatchDate = extractedOrder.RequiredDispatchDate
            End If
        End With
    End Sub


#End Region

#End Region

#Region "Auditing"

    Private Shared Sub AuditFulfillmentEvent(ByVal fulfillmentEvent As FulfillmentEvent, ByVal title As String, ByVal message As String, ByVal currentUser As BusinessUser, ByVal fulfillmentCentre As FulfillmentCentre)
        ' Every fulfillment audit goes through here, so all of them share the category, time and
        ' user fields set in GetAuditItem.
        AuditService.Audit(New AuditableItem(GetAuditItem(fulfillmentEvent, title, message, currentUser, fulfillmentCentre), Nothing), False, Nothing)
    End Sub

    Private Shared Sub AuditOrderUpdateEvent(ByVal fOrder As FulfillmentOrder, ByVal currentUser As BusinessUser, ByVal fulfillmentCentre As FulfillmentCentre)
        ' The state is read after the transition, so the title names the state the order has just
        ' entered.
        Dim title As String = String.Format("Order {0}", GetFulfillmentStateDescription(fOrder.FulfillmentStatus))
        Dim message As String = String.Format("Order #{0}", fOrder.TransactionFulfillmentOrderID)
        AuditFulfillmentEvent(FulfillmentEvent.FulfillmentOrderUpdated, title, message, currentUser, fulfillmentCentre)
    End Sub

    Private Shared Sub AuditOrderDetailUpdateEvent(ByVal fOrderDetail As FulfillmentOrderDetail, ByVal currentUser As BusinessUser, ByVal processedQty As Double, ByVal fulfillmentCentre As FulfillmentCentre)
        Dim title As String
        Dim message As String

        With fOrderDetail
            title = String.Format("Order Item {0}", GetFulfillmentStateDescription(.FulfillmentDetailStatus))
            ' Example: order 77, item code "ABC-1", quantity 5 in unit CS gives "Order #77: ABC-1
            ' : 5 CS".
            message = String.Format("Order #{0}: {1} : {2} {3}", .TransactionFulfillmentOrderID, .OrderItemCode, processedQty, .OrderPurchaseUnitCode)
        End With

        AuditFulfillmentEvent(FulfillmentEvent.FulfillmentOrderItemUpdated, title, message, currentUser, fulfillmentCentre)
    End Sub

    Private Shared Sub AuditOrderDetailUpdateOrderReleasedEvent(ByVal fOrderDetail As FulfillmentOrderDetail, ByVal currentUser As BusinessUser, ByVal fulfillmentCentre As FulfillmentCentre, ByVal commitQtyInPurUnit As Double)
        Dim title As String
        Dim message As StringBuilder

        With fOrderDetail
            title = String.Format("Order Item {0}", GetFulfillmentStateDescription(.FulfillmentDetailStatus))
            ' Index 5, the unit, appears three times. Example: release commit 3, committed 8,
            ' backorder 1 in CS gives "... Committed on Release: 3 CS: [Cmt = 8CS, Bodr = 1CS]".
            message = New StringBuilder(String.Format("Order #{0}: {1} : Committed on Release: {2} {5}: [Cmt = {3}{5}, Bodr = {4}{5}]", .TransactionFulfillmentOrderID, .OrderItemCode, commitQtyInPurUnit, .CommitedQty, .BackorderQty, .OrderPurchaseUnitCode))

        End With

        AuditFulfillmentEvent(FulfillmentEvent.FulfillmentOrderItemUpdated, title, message.ToString(), currentUser, fulfillmentCentre)
    End Sub

    Private Shared Sub AuditOrderDetailUpdateOrderApprovedEvent(ByVal fOrderDetail As FulfillmentOrderDetail, ByVal currentUser As BusinessUser, ByVal fulfillmentCentre As FulfillmentCentre)
        Dim title As String
        Dim message As StringBuilder

        With fOrderDetail
            title = String.Format("Order Item {0}", GetFulfillmentStateDescription(.FulfillmentDetailStatus))
            message = New StringBuilder(String.Format("Order #{0}: {1} : Committed - {2} {4} : Backordered - {3} {4}", .TransactionFulfillmentOrderID, .OrderItemCode, .CommitedQty, .BackorderQty, .OrderPurchaseUnitCode))
            ' A generated supply order is named in preference to a production order if both are
            ' present.
            If .HasGeneratedSupplyOrder Then
                message.Append(String.Format(" : Purchase Order #{0} generated", .GeneratedSupplyOrderID))
            ElseIf .HasGeneratedProductionOrder Then
                message.Append(String.Format(" : Production Order #{0} generated", .GeneratedProductionOrderID))
            End If
        End With

        AuditFulfillmentEvent(FulfillmentEvent.FulfillmentOrderItemUpdated, title, message.ToString(), currentUser, fulfillmentCentre)
    End Sub

    Private Shared Sub AuditOrderDetailAllocationEvent(ByVal fOrderDetail As FulfillmentOrderDetail, ByVal currentUser As BusinessUser, ByVal allocatedQty As Double, ByVal fulfillmentCentre As FulfillmentCentre)
        Dim message As String

        With fOrderDetail
            ' The quantity is the requested allocation in the line's order unit.
            message = String.Format("Order #{0}: {1} : Allocated - {2} {3}", .TransactionFulfillmentOrderID, .OrderItemCode, allocatedQty, .OrderPurchaseUnitCode)
        End With

        AuditFulfillmentEvent(FulfillmentEvent.FulfillmentAllocation, "Stock Allocated", message, currentUser, fulfillmentCentre)
    End Sub

    ''' <summary>
    ''' Both audit and local time are UTC now. Without a user the originator is "Unknown", and
    ''' each audit with a user costs an entity lookup.
    ''' </summary>
    Private Shared Function GetAuditItem(ByVal fulfillmentEvent As FulfillmentEvent, ByVal title As String, ByVal message As String, ByVal currentUser As BusinessUser, ByVal fulfillmentCentre As FulfillmentCentre) As AuditItem
        ' Without a user the originator is built from a plain source name, which later fills the
        ' user fields below.
        Dim auditOriginator As AuditActionOriginator = If(currentUser IsNot Nothing, New AuditActionOriginator(currentUser), New AuditActionOriginator("Unknown"))
        Dim functionReturnValue As AuditItem = New AuditItem
        Dim auditEventId As AuditItem.AuditEvent

        ' A FulfillmentEvent value with no case leaves auditEventId at its default value.
        Select Case fulfillmentEvent
            Case FulfillmentEvent.FulfillmentOrderCreated
                auditEventId = AuditItem.AuditEvent.FulfillmentOrderCreated
            Case FulfillmentEvent.FulfillmentOrderUpdated
                auditEventId = AuditItem.AuditEvent.FulfillmentOrderUpdated
            Case FulfillmentEvent.FulfillmentOrderItemUpdated
                auditEventId = AuditItem.AuditEvent.FulfillmentOrderItemUpdated
            Case FulfillmentEvent.FulfillmentAllocation
                auditEventId = AuditItem.AuditEvent.FulfillmentStockAllocation
        End Select

        With functionReturnValue
            .AuditDateTime = Date.UtcNow
            .AuditCategoryID = AuditItem.AuditCategory.FulfillmentCategory
            .AuditEventID = auditEventId
            .AuditTitle = title
            .AuditDetails = message

            If Not (fulfillmentCentre Is Nothing) Then
                .EventEntityID = fulfillmentCentre.EntityID
                .EventEntity = fulfillmentCentre.Entity
            End If

            ' The local time is the same UTC instant; no time zone conversion is applied for the
            ' centre.
            .EventEntityLocalDateTime = .AuditDateTime

            If auditOriginator.HasUser Then
                ' The user's entity is looked up to record its name alongside its ID.
                Dim originatingEntity As Entity = EntityService.GetEntityByEntityID(auditOriginator.User.EntityID)
                .UserEntity = originatingEntity.Entity
                .UserEntityID = auditOriginator.User.EntityID
                .UserName = auditOriginator.User.UserName
                .FullName = auditOriginator.User.FullName
            Else
                .UserEntity = auditOriginator.Source
                .UserName = auditOriginator.Source
                .FullName = auditOriginator.Source
            End If
        End With

        Return functionReturnValue
    End Function

#End Region


#Region "Filters"

    ''' <summary>
    ''' True only for exactly Released, not for later states. It reads outside any transaction.
    ''' </summary>
    Public Shared Function IsOrderReleased(ByVal fOrderDetail As FulfillmentOrderDetail) As Boolean
        ' Loads the order header for the line's order ID, outside any transaction.
        Dim fOrder As FulfillmentOrder = GetFulfillmentOrder_ByTransactionFulfillmentOrderID(fOrderDetail.TransactionFulfillmentOrderID)
        Return (fOrder.FulfillmentStatus = FulfillmentState.Released)
    End Function

    Public Shared Function IsOrderPostRelease(ByVal fOrderID As Integer) As Boolean
        ' Loads the order by ID and applies the state test below.
        Return IsOrderPostRelease(GetFulfillmentOrder_ByTransactionFulfillmentOrderID(fOrderID))
    End Function

    ''' <summary>
    ''' Released and every later state up to Complete count as post-release.
    ''' </summary>
    Public Shared Function IsOrderPostRelease(ByVal fOrder As FulfillmentOrder) As Boolean
        ' Ordered, Approved and Rejected are pre-release. This picks CommitStockPostRelease over
        ' CommitStockPreRelease, and the post-release rule in IsOrderRelevantStatus.
        Return (fOrder.FulfillmentStatus = FulfillmentState.Released OrElse _
                fOrder.FulfillmentStatus = FulfillmentState.InProgress OrElse _
                fOrder.FulfillmentStatus = FulfillmentState.Packing OrElse _
                fOrder.FulfillmentStatus = FulfillmentState.Complete)
    End Function

    ''' <summary>
    ''' Parses the comma-separated quick filters from settings, skipping entries that are not
    ''' numbers. Example: "1,4,7,x" gives Today, PickToday and NewOrders.
    ''' </summary>
    Public Shared Function GetFulfillmentOrderQuickFilterList() As List(Of FulfillmentOrderFilter)
        Dim rtnList As New List(Of FulfillmentOrderFilter)
        Dim orderFilter As Short

        ' Short.TryParse accepts surrounding spaces, so "1, 4" gives Today and PickToday. Numbers
        ' outside the enum, such as 99, are added unchecked.
        For Each s As String In FulfillmentService.GetFulfillmentSetting.OrderQuickFilterList.Split(CChar(","))
            If Short.TryParse(s, orderFilter) Then
                rtnList.Add(CType(orderFilter, FulfillmentOrderFilter))
            End If
        Next

        Return rtnList

    End Function

#End Region

    Public Shared Function TransactionFulfillmentDispatchLog_Insert(ByVal transactionFulfillmentOrderDetailID As Integer, ByVal entityID As Long, ByVal itemID As Int64, ByVal dispatchInvQty As Double, ByVal dispatchAmount As Decimal, ByVal dispatchDate As Date, ByVal dispatchCost As Decimal, ByVal unitOfMeasureID As Short, _
                   Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Dim functionReturnValue As Integer = -1

        Try
            ' Records the quantity and unit in the inventory unit, with amount and cost, against
            ' the fulfillment line. The result is -1 after a swallowed failure.
            functionReturnValue = qryRENVATECTransactionFulfillmentDispatchLog_Insert(transactionFulfillmentOrderDetailID, entityID, itemID, dispatchInvQty, dispatchAmount, dispatchDate, dispatchCost, unitOfMeasureID, transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return functionReturnValue

    End Function


End Class
