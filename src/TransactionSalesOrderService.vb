' Service layer over TransactionSalesOrderData for sales order headers: reads, updates, deletes,
' invoice numbering and the creation of order templates of each order type. Most methods wrap one
' data call in a Try whose Catch passes the exception to the Enterprise Library "Service Policy"
' and rethrows only when that policy asks for it; otherwise they return the default or -1 they
' started with. Template creation enters through CreateOrderTemplate, which picks a
' Create...Template method by order type. Each of those inserts the header inside one
' SqlTransaction, most then add detail lines through TransactionSalesOrderDetailService, and any
' failure inside the transaction rolls back and returns 0. InsertNewSalesOrder holds a shared lock
' while GenerateInvoiceNo picks a free number and the insert runs, and the nested wrapper class
' exposes part of this through ITransactionSalesOrderService.
Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.MxCustomisation
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.Data.Interfaces
Imports Brinofen.Ordering.BusinessObjects
Imports Brinofen.Ordering.Data.Interfaces
Imports Brinofen.Services.Interfaces
Imports Brinofen.Services.Models

Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient

Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Reporting.Data.Interfaces

''' <summary>
''' Every member of the outer class is Shared, so callers use it without creating an instance; the
''' nested wrapper provides the instance form that interface-based callers need.
''' </summary>
Public Class TransactionSalesOrderService

    ''' <summary>
    ''' The repository is resolved from the IoC container on every access and is not cached here, so
    ''' its lifetime follows the container registration. Only DoesOrderExist uses it; all other data
    ''' access goes through TransactionSalesOrderData.
    ''' </summary>
    Private Shared ReadOnly Property TransactionSalesOrderDetailRespository() As ITransactionSalesOrderDetailRepository
        Get
            Return IoC.Resolve(Of ITransactionSalesOrderDetailRepository)()
        End Get
    End Property

    ''' <summary>
    ''' Shared, so one lock object serves every caller in the process. InsertNewSalesOrder locks on
    ''' it to keep number generation and the insert together. It does not coordinate separate
    ''' processes or servers that write to the same database.
    ''' </summary>
    Private Shared _invoiceLockObject As Object = New Object

    '************************************
    ' GetInt Functions
    '************************************
    Public Shared Function Delete(ByVal id As Long) As Integer
        ' Starts at -1 so that, if the delete throws and the policy swallows the exception, the
        ' caller gets -1 rather than the data layer's count.
        Dim resp As Integer = -1
        Try
            resp = TransactionSalesOrderData.qryMMSTransactionSalesOrder_Delete(id)
        Catch ex As Exception
            ' HandleException returns True when the configured policy wants the exception
            ' rethrown, and a bare Throw then rethrows the original exception with its stack
            ' trace. When it returns False, execution continues after the Try and the method
            ' returns its starting value. The same pattern recurs throughout this class.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return resp
    End Function

    '************************************
    ' DataSet Functions
    '************************************
    Public Shared Function ListAPAccounts() As DataSet
        ' Stays Nothing if the data call throws and the policy swallows the exception;
        ' DataSetValid then decides between returning the set and returning Nothing.
        Dim ds As DataSet = Nothing
        Try
            ds = TransactionSalesOrderData.qryMMSAPAccounts_ListAll()
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' Callers get Nothing both when the query failed and when DataSetValid rejects the result,
        ' so they should test for Nothing before reading tables.
        If DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same shape as ListAPAccounts, but reads AP terms instead of accounts.
    ''' </summary>
    Public Shared Function ListAPTerms() As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = TransactionSalesOrderData.qryMMSAPTerms_ListAll
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' tableName defaults to "table0" and is passed straight to the data call along with the
    ''' transaction number; the result is filtered through DataSetValid like the list methods.
    ''' </summary>
    Public Shared Function GetByTransAction_Num(ByVal transaction_num As Long, _
            Optional ByVal tableName As String = "table0") As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = TransactionSalesOrderData.qryMMSTransactionSalesOrder_GetByTransAction_Num(transaction_num, tableName)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    '************************************
    ' Reader Functions
    '************************************
    Public Shared Function GetByTransAction_Num_Reader(ByVal tX_num As Long, _
            Optional ByVal transaction As SqlTransaction = Nothing) As TransactionSalesOrder
        ' Returns Nothing when no row matches or when a swallowed exception occurs, so callers
        ' cannot tell the two apart.
        Dim so As TransactionSalesOrder = Nothing
        Try
            ' The optional SqlTransaction lets the read run inside a caller's open transaction and
            ' see rows it has not yet committed. Using disposes the reader even when construction
            ' of the object throws.
            Using dr As IDataReader = TransactionSalesOrderData.qryMMSTransactionSalesOrder_GetByTransAction_Num_Reader(tX_num, transaction)
                ' Only the first row is mapped; any further rows from the query are ignored.
                If dr.Read Then
                    so = New TransactionSalesOrder(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return so
    End Function

    '************************************
    ' Scalar Functions
    '************************************
    Public Shared Function GetNextUniqueNumber() As Long
        ' Left at the Long default of 0 if the scalar call throws and the policy does not rethrow,
        ' so the old-format invoice number would end in 0.
        Dim result As Long
        Try
            result = TransactionSalesOrderData.qryMMSOrderTakeANumber_GetNextNumber_Scalar
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Checks only the sales order table for this vendor and reference. CheckInvoiceNumberExist
    ''' builds on it and adds supply orders.
    ''' </summary>
    Public Shared Function CheckSalesOrderInvoiceNumberExist(ByVal vendorID As Long, ByVal yourReference As String) As Boolean
        Dim result As Boolean
        Try
            ' False is the fallback when the policy swallows an exception, which reads as "not
            ' found" to callers.
            result = TransactionSalesOrderData.qryMMSTransactionSalesOrder_CheckYourReferenceExist_Scalar(vendorID, yourReference)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns True when either the sales order check or the supply order lookup finds a match. The
    ''' supply order query runs only when the sales order check returns False. Exceptions from
    ''' TransactionSupplyOrderService are not wrapped in the Service Policy here, so they propagate
    ''' to the caller.
    ''' </summary>
    Public Shared Function CheckInvoiceNumberExist(ByVal vendorID As Long, ByVal invoiceNumber As String) As Boolean
        ' Make sure no invoice number is duplicated across all vendors
        ' Search in both sales order table and supply order table

        If CheckSalesOrderInvoiceNumberExist(vendorID, invoiceNumber) Then
            Return True
        End If

        ' This is going to be potentially an issue at some point in the future
        ' 2000 imports will "lag" the number of imports for supply orders. The thing is SupplyOrderService
        ' is in services.transaction, which is not referenced by services. 
        ' At some point we will probably move the GetByVendorIDAndInvoiceNo function to TransactionSupplyOrderData.vb
        ' so we can remove that dependency
        Return TransactionSupplyOrderService.GetByVendorIDAndInvoiceNo(vendorID, invoiceNumber).Count > 0

    End Function

    ''' <summary>
    ''' The result depends on two entity settings. With the default-prefix setting off, neither
    ''' branch runs and the empty starting value is returned. With it on, the configured vendor gets
    ''' a store-date-suffix number and every other vendor gets prefix plus the next unique number.
    ''' </summary>
    Public Shared Function GenerateInvoiceNo(ByVal entityID As Long, ByVal vendorID As Long, ByVal prefix As Char) As String
        ' Returned unchanged when SOUseDefaultInvoiceNoPrefix is off for the entity.
        Dim invoiceNo As String = ""
        ' Decide to use new number or old number here.
        Dim isDefaultPrefix As Boolean = ConfigurationService.GetConfigurationBoolean( _
           ConfigurationEnum.SOUseDefaultInvoiceNoPrefix, entityID)
        ' Reads the setting per entity, so different stores can use different numbering.
        If isDefaultPrefix Then
            Dim defaultInvoicePrefixVendorId As Integer = ConfigurationService.GetConfigurationInteger( _
                ConfigurationEnum.SOForDefaultInvoiceNoPrefixVendorId, entityID)
            ' Only the single vendor ID configured for the entity gets the store-date format. The
            ' Long vendorID is compared with the Integer setting after widening.
            If vendorID = defaultInvoicePrefixVendorId Then
                'store number
                Dim storeNo As String = EntityService.GetStoreNumberByEntityID(entityID)

                'suffix
                Const suffixMin As Integer = 1
                ' Starts at 1, so the first number tried for a store and day ends in "-01".
                Dim suffix As Integer = suffixMin

                ' entity local time
                Dim localDateTime As DateTime = EntityService.GetLocalEntityTime(entityID)

                'Construct number
                invoiceNo = BuildInvoiceNoString(storeNo, localDateTime, suffix)

                ' Tries each suffix in turn until CheckInvoiceNumberExist finds no sales or supply
                ' order with that number. For example, if "-01" and "-02" already exist, the loop
                ' stops with "-03". Every attempt makes at least one database round trip, and
                ' nothing in this method limits how many attempts are made.
                While CheckInvoiceNumberExist(vendorID, invoiceNo) = True
                    suffix += 1
                    invoiceNo = BuildInvoiceNoString(storeNo, localDateTime, suffix)
                End While
            Else
                ' Default invoice number for other vendors (old format)
                Dim number As Long = GetNextUniqueNumber()

                ' Old format: the prefix character followed by the taken number with no separator;
                ' prefix "S" and number 1042 give "S1042".
                invoiceNo = String.Format("{0}{1}", prefix, number)
            End If
        End If

        Return invoiceNo
    End Function

    Private Shared Function BuildInvoiceNoString(ByVal storeNumber As String, ByVal orderDate As Date, ByVal suffix As Integer) As String
        ' Produces store number, a hyphen, the date as two-digit year, month and day, a hyphen,
        ' then the suffix padded to at least two digits. Suffix 7 gives "07", and suffix 123 stays
        ' "123". Only the date part of orderDate is used.
        Return String.Format("{0}-{1:yyMMdd}-{2:00}", storeNumber, orderDate, suffix)
    End Function

    '************************************
    ' Int Functions
    '************************************
    Public Shared Function InsertNewSalesOrder(ByVal entityID As Long, ByVal vendorID As Long, _
     ByVal vendorName As String, ByVal blanketOrderNo As String, ByVal customisationFlag As Byte, _
     ByVal orderClassID As Integer, ByVal createdBy As String, ByRef id As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' Holding the lock across both steps stops two callers in this process from both seeing
        ' the same number as free before either row is inserted. Exceptions thrown inside still
        ' release the lock when SyncLock exits.
        SyncLock _invoiceLockObject
            'The following mehtod call and order should be retained to avoid numbering errors.
            Dim invoiceNo As String = GenerateInvoiceNo(entityID, vendorID, "S"c)

            ' -1 is returned if the insert throws and the policy swallows the exception; in that
            ' case id is left as the caller passed it.
            Dim result As Integer = -1
            Try
                ' id is passed ByRef and receives the new header's transaction number, which the
                ' template methods then use to attach detail lines. "S" is always the prefix used
                ' for old-format numbers from this path.
                result = TransactionSalesOrderData.qryMMSTransactionSalesOrder_InsertNew( _
                    entityID, vendorID, vendorName, blanketOrderNo, customisationFlag, orderClassID, _
                    invoiceNo, createdBy, id, transaction)
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return result
        End SyncLock

    End Function

    Public Shared Function CreateEasyOrderTemplate(ByVal supplierID As Long, _
            ByVal supplierName As String, ByVal blanketOrderNo As String, _
            ByVal entityID As Long, ByVal orderClassID As Integer, _
            ByVal useItemDescription As Boolean, ByVal createdBy As String) As Long

        ' Holds the new order's ID once InsertNewSalesOrder fills it; it is reset to 0 on failure,
        ' so 0 is the failure value for callers.
        Dim sID As Long = 0

        ' A supplier ID of 0 means the order is not tied to one supplier, and the header stores
        ' "N/A" as its name.
        If supplierID = 0 Then supplierName = "N/A"

        ' Read before the transaction opens; an exception here is not caught by the Try below and
        ' goes straight to the caller.
        Dim customisationFlag As Byte = CustomisationService.GetCustomisation(CustomisationFunction.SOEZOrderCustomisationFlag, entityID)

        ' One transaction covers the header insert and all detail inserts, so a failure in the
        ' details also removes the header.
        Dim transaction As SqlTransaction = DataUtility.BeginTransaction()
        Try
            ' Fills sID with the new header ID through the ByRef parameter, within the same
            ' transaction.
            InsertNewSalesOrder(entityID, supplierID, supplierName, blanketOrderNo, _
            customisationFlag, orderClassID, createdBy, sID, transaction)

            ' The header is inserted with orderClassID as given, possibly Int32.MinValue. Only the
            ' detail insert gets the value mapped to 0.
            If orderClassID = Int32.MinValue Then
                orderClassID = 0
            End If

            'If supplierID = 0 then all suppliers with items marked as Easyorder
            '     should be used
            If supplierID = 0 Then
                ' With no supplier, detail lines come from every supplier's easy-order items;
                ' otherwise only the given supplier's are used.
                TransactionSalesOrderDetailService.InsertEasyOrder( _
                sID, entityID, orderClassID, useItemDescription, transaction)
            Else
                TransactionSalesOrderDetailService.InsertEasyOrderBySupplier( _
                sID, entityID, orderClassID, supplierID, useItemDescription, transaction)
            End If

            ' Committing last means the header and its lines become visible together.
            DataUtility.CommitTransaction(transaction)
        Catch
            ' The bare Catch swallows every exception without the Service Policy, so callers only
            ' see a 0 result and get no error detail.
            DataUtility.RollbackTransaction(transaction)
            sID = 0
        End Try

        ' Either the new transaction number or 0 on failure.
        Return sID
    End Function

    ''' <summary>
    ''' Same flow as CreateEasyOrderTemplate, but the detail lines are copied from the standard
    ''' order identified by standardOrderID.
    ''' </summary>
    Public Shared Function CreateStandardOrderTemplate(ByVal supplierID As Long, _
            ByVal supplierName As String, ByVal blanketOrderNo As String, _
            ByVal entityID As Long, ByVal orderClassID As Integer, _
            ByVal standardOrderID As Long, _
            ByVal useItemDescription As Boolean, ByVal createdBy As String) As Long

        Dim sID As Long = 0

        If supplierID = 0 Then supplierName = "N/A"

        Dim customisationFlag As Byte = CustomisationService.GetCustomisation(CustomisationFunction.SOEZOrderCustomisationFlag, entityID)

        Dim transaction As SqlTransaction = DataUtility.BeginTransaction()
        Try
            InsertNewSalesOrder(entityID, supplierID, supplierName, blanketOrderNo, _
            customisationFlag, orderClassID, createdBy, sID, transaction)

            If orderClassID = Int32.MinValue Then
                orderClassID = 0
            End If

            ' The detail call gets supplierID as passed, including 0, even though the header name
            ' was replaced with "N/A".
            TransactionSalesOrderDetailService.InsertStandardOrder( _
            sID, entityID, supplierID, standardOrderID, orderClassID, useItemDescription, transaction)

            DataUtility.CommitTransaction(transaction)
        Catch
            DataUtility.RollbackTransaction(transaction)
            sID = 0
        End Try

        Return sID
    End Function

    Public Shared Function CreateASNOrderTemplate(ByVal supplierID As Long, _
                                          ByVal supplierName As String, _
                                          ByVal blanketOrderNo As String, _
                                          ByVal entityID As Long, _
                                          ByVal orderClassID As Integer, _
                                          ByVal standardOrderID As Long, _
                                          ByVal useItemDescription As Boolean, _
                                          ByVal deliveryDate As DateTime, _
                                          ByVal createdBy As String) As Long

        ' Unlike the other templates, the header insert does not go through InsertNewSalesOrder,
        ' so no invoice number is generated here and the shared lock is not taken.
        Dim sID As Long = 0

        If supplierID = 0 Then supplierName = "N/A"

        Dim customisationFlag As Byte = CustomisationService.GetCustomisation(CustomisationFunction.SOEZOrderCustomisationFlag, entityID)

        Dim transaction As SqlTransaction = DataUtility.BeginTransaction()
        Try
            ' The argument order differs from qryMMSTransactionSalesOrder_InsertNew: an empty
            ' string goes in fourth position and blanketOrderNo in seventh. Check the data
            ' method's signature before changing these. deliveryDate comes from
            ' CreateOrderTemplate's endDate, and sID is filled through the same ByRef pattern.
            TransactionSalesOrderData.qryMMSTransactionSalesOrder_InsertForASN(entityID, _
                                                               supplierID, _
                                                               supplierName, _
                                                               "", _
                                                               customisationFlag, _
                                                               orderClassID, _
                                                               blanketOrderNo, _
                                                               createdBy, _
                                                               deliveryDate, _
                                                               sID, _
                                                               transaction)

            If orderClassID = Int32.MinValue Then
                orderClassID = 0
            End If

            ' Detail lines are filled from the standard order, the same way as
            ' CreateStandardOrderTemplate.
            TransactionSalesOrderDetailService.InsertStandardOrder( _
            sID, entityID, supplierID, standardOrderID, orderClassID, useItemDescription, transaction)

            DataUtility.CommitTransaction(transaction)
        Catch
            DataUtility.RollbackTransaction(transaction)
            sID = 0
        End Try

        Return sID
    End Function

    Public Shared Function CreateProjectedOrderTemplate(ByVal templateType As OrderType.OrderTypes, _
            ByVal supplierID As Long, ByVal supplierName As String, ByVal blanketOrderNo As String, _
            ByVal entityID As Long, ByVal orderClassID As Integer, _
            ByVal startDate As Date, ByVal endDate As Date, _
            ByVal UseItemDescription As Boolean, ByVal createdBy As String) As Long

        Dim sID As Long = 0

        If supplierID = 0 Then supplierName = "N/A"

        Dim customisationFlag As Byte = CustomisationService.GetCustomisation(CustomisationFunction.SOEZOrderCustomisationFlag, entityID)

        Dim forecastedOrderItems As List(Of TransactionSalesOrderDetailService.ForecastedOrderItem) = Nothing

        ' When cube-based forecasting is on, the forecast is computed before the transaction opens
        ' and before the header exists, so sID is still 0 when passed. orderClassID is mapped from
        ' Int32.MinValue to 0 inline because the normalising step below has not run yet.
        If CustomisationService.GetCustomisation(CustomisationFunction.SuggestedOrderUseCubeBasedForecast, entityID) = 1 Then

            ' Uses the entity's local time as "now" alongside the requested start and end dates.
            forecastedOrderItems = TransactionSalesOrderDetailService.ListProjectedOrderWithCubeData(templateType, _
                entityID, EntityService.GetLocalEntityTime(entityID), startDate, endDate, supplierID, _
                sID, If(orderClassID = Int32.MinValue, 0, orderClassID), UseItemDescription)

        End If

        ' When cube forecasting is off, forecastedOrderItems stays Nothing and the projected order
        ' is built entirely inside the transaction.
        Dim transaction As SqlTransaction = DataUtility.BeginTransaction()
        Try
            InsertNewSalesOrder(entityID, supplierID, supplierName, blanketOrderNo, _
                customisationFlag, orderClassID, createdBy, sID, transaction)

            If orderClassID = Int32.MinValue Then
                orderClassID = 0
            End If

            ' The customisation is read a second time; if it changed between the two reads, the
            ' forecasted list could still be Nothing on this branch.
            If CustomisationService.GetCustomisation(CustomisationFunction.SuggestedOrderUseCubeBasedForecast, entityID) = 1 Then

                ' Inserts the precomputed forecast lines under the new header ID.
                TransactionSalesOrderDetailService.InsertForecastedOrderItems(sID, forecastedOrderItems, transaction)

            Else

                ' Non-cube path: the projection is computed and inserted within the transaction,
                ' with templateType telling projected and safety stock orders apart.
                TransactionSalesOrderDetailService.InsertProjectedOrder(templateType, _
                    entityID, EntityService.GetLocalEntityTime(entityID), startDate, endDate, supplierID, _
                    sID, orderClassID, UseItemDescription, transaction)

            End If

            DataUtility.CommitTransaction(transaction)
        Catch
            DataUtility.RollbackTransaction(transaction)
            sID = 0
        End Try

        Return sID
    End Function

    ''' <summary>
    ''' Handles both unit pack and whole pack triggers; the forecast list comes from ListUPTOrder
    ''' using the entity's local date and endDate.
    ''' </summary>
    Public Shared Function CreateUPTTemplate(ByVal supplierID As Long, _
            ByVal supplierName As String, ByVal blanketOrderNo As String, _
            ByVal entityID As Long, ByVal orderClassID As Integer, _
            ByVal startDate As Date, ByVal endDate As Date, ByVal createdBy As String) As Long

        Dim sID As Long = 0

        If supplierID = 0 Then supplierName = "N/A"

        Dim customisationFlag As Byte = CustomisationService.GetCustomisation(CustomisationFunction.SOEZOrderCustomisationFlag, entityID)

        Dim localDate As Date = EntityService.GetLocalEntityTime(entityID)

        Dim forecastedOrderItems As List(Of TransactionSalesOrderDetailService.ForecastedOrderItem)
        ' Computed before the transaction opens with sID still 0, so an exception here reaches the
        ' caller directly instead of producing a 0 result.
        forecastedOrderItems = TransactionSalesOrderDetailService.ListUPTOrder(entityID, localDate, endDate, supplierID, sID, If(orderClassID = Int32.MinValue, 0, orderClassID))

        Dim transaction As SqlTransaction = DataUtility.BeginTransaction()
        Try
            ' orderClassID is not mapped from Int32.MinValue on this path; the header receives it
            ' as given, while the forecast above used 0.
            InsertNewSalesOrder(entityID, supplierID, supplierName, blanketOrderNo, _
            customisationFlag, orderClassID, createdBy, sID, transaction)

            ' The precomputed lines are attached to the new header inside the same transaction.
            TransactionSalesOrderDetailService.InsertForecastedOrderItems(sID, forecastedOrderItems, transaction)

            DataUtility.CommitTransaction(transaction)
        Catch
            DataUtility.RollbackTransaction(transaction)
            sID = 0
        End Try

        Return sID
    End Function

    ''' <summary>
    ''' Same structure as CreateUPTTemplate, but the forecast lines come from ListBuildToLevelOrder.
    ''' </summary>
    Public Shared Function CreateBuildToLevelTemplate(ByVal supplierID As Long, _
            ByVal supplierName As String, ByVal blanketOrderNo As String, _
            ByVal entityID As Long, ByVal orderClassID As Integer, _
            ByVal startDate As Date, ByVal endDate As Date, ByVal createdBy As String) As Long

        Dim sID As Long = 0

        If supplierID = 0 Then supplierName = "N/A"

        Dim customisationFlag As Byte = CustomisationService.GetCustomisation(CustomisationFunction.SOEZOrderCustomisationFlag, entityID)

        Dim localDate As Date = EntityService.GetLocalEntityTime(entityID)

        Dim forecastedOrderItems As List(Of TransactionSalesOrderDetailService.ForecastedOrderItem)
        ' Computed outside the transaction; failures here propagate instead of returning 0.
        forecastedOrderItems = TransactionSalesOrderDetailService.ListBuildToLevelOrder(entityID, localDate, endDate, supplierID, sID, If(orderClassID = Int32.MinValue, 0, orderClassID))

        Dim transaction As SqlTransaction = DataUtility.BeginTransaction()
        Try
            InsertNewSalesOrder(entityID, supplierID, supplierName, blanketOrderNo, _
            customisationFlag, orderClassID, createdBy, sID, transaction)

            TransactionSalesOrderDetailService.InsertForecastedOrderItems(sID, forecastedOrderItems, transaction)

            DataUtility.CommitTransaction(transaction)
        Catch
            DataUtility.RollbackTransaction(transaction)
            sID = 0
        End Try

        Return sID
    End Function

    ''' <summary>
    ''' Same structure as CreateUPTTemplate, but the forecast comes from ListAutoSelectOrder, which
    ''' also receives startDate.
    ''' </summary>
    Public Shared Function CreateAutoSelectTemplate(ByVal templateType As OrderType.OrderTypes, _
            ByVal supplierID As Long, ByVal supplierName As String, ByVal blanketOrderNo As String, _
            ByVal entityID As Long, ByVal orderClassID As Integer, _
            ByVal startDate As Date, ByVal endDate As Date, ByVal createdBy As String) As Long

        Dim sID As Long = 0

        If supplierID = 0 Then supplierName = "N/A"

        Dim customisationFlag As Byte = CustomisationService.GetCustomisation(CustomisationFunction.SOEZOrderCustomisationFlag, entityID)

        Dim localDate As Date = EntityService.GetLocalEntityTime(entityID)

        Dim forecastedOrderItems As List(Of TransactionSalesOrderDetailService.ForecastedOrderItem)
        ' Uses both the local date and the requested date range, with orderClassID Int32.MinValue
        ' mapped to 0.
        forecastedOrderItems = TransactionSalesOrderDetailService.ListAutoSelectOrder(entityID, _
            localDate, startDate, endDate, supplierID, sID, If(orderClassID = Int32.MinValue, 0, orderClassID))

        Dim transaction As SqlTransaction = DataUtility.BeginTransaction()
        Try
            InsertNewSalesOrder(entityID, supplierID, supplierName, blanketOrderNo, _
                customisationFlag, orderClassID, createdBy, sID, transaction)

            TransactionSalesOrderDetailService.InsertForecastedOrderItems(sID, forecastedOrderItems, transaction)

            DataUtility.CommitTransaction(transaction)
        Catch
            DataUtility.RollbackTransaction(transaction)
            sID = 0
        End Try

        Return sID
    End Function

    Public Shared Function CreateOrderTemplate(ByVal templateType As OrderType.OrderTypes, _
            ByVal entityID As Long, ByVal supplierID As Long, ByVal supplierName As String, ByVal blanketOrderNo As String, _
            ByVal orderClassID As Integer, ByVal standardOrderID As Long, _
            ByVal startDate As Date, ByVal endDate As Date, ByVal daysInMonth As Integer, _
            ByVal leadTime As Integer, ByVal orderFreq As Integer, ByVal createdBy As String) As Long

        Dim sID As Long = 0
        ' The item-description switch is read without an entity ID, unlike the other
        ' customisations in this class, and applies to every template type that accepts it.
        Dim UseItemDescription As Boolean = (CustomisationService.GetCustomisation(CustomisationFunction.SOZImportUseItemDescription) <> 0)

        ' Template types not listed here fall through with sID still 0, which looks the same to
        ' callers as a failed creation.
        Select Case templateType
            Case OrderType.OrderTypes.EasyOrder
                sID = CreateEasyOrderTemplate(supplierID, supplierName, blanketOrderNo, _
                        entityID, orderClassID, UseItemDescription, createdBy)
            Case OrderType.OrderTypes.StandardOrder
                sID = CreateStandardOrderTemplate(supplierID, supplierName, blanketOrderNo, _
                        entityID, orderClassID, standardOrderID, UseItemDescription, createdBy)
            Case OrderType.OrderTypes.ASN         'initial build up done through Purchase orders. SO just follows PO
                sID = CreateASNOrderTemplate(supplierID, supplierName, blanketOrderNo, _
                        entityID, orderClassID, standardOrderID, UseItemDescription, endDate, createdBy)
            Case OrderType.OrderTypes.OnceOff
                ' Once-off orders ignore the supplier arguments and use the once-off vendor, the
                ' fixed name "Once Off" and an empty blanket number.
                sID = CreateBlankOrderTemplate(VendorService.GetOnceOffVendor(), "Once Off", "", _
                        entityID, orderClassID, createdBy)
            Case OrderType.OrderTypes.BlankOrder
                sID = CreateBlankOrderTemplate(supplierID, supplierName, blanketOrderNo, _
                        entityID, orderClassID, createdBy)
            Case OrderType.OrderTypes.SuggestedOrder
                sID = CreateSuggestedOrderTemplate(supplierID, supplierName, blanketOrderNo, _
                        entityID, orderClassID, UseItemDescription, createdBy)
            Case OrderType.OrderTypes.SuggestedOrderByLeadTime
                sID = CreateSuggestedOrderByLeadTimeTemplate(supplierID, supplierName, blanketOrderNo, _
                        entityID, orderClassID, startDate, endDate, daysInMonth, leadTime, orderFreq, _
                        UseItemDescription, createdBy)
            ' Projected and safety stock orders share one builder; templateType is passed on so it
            ' can tell them apart.
            Case OrderType.OrderTypes.ProjectedOrder, OrderType.OrderTypes.SafetyStock
                sID = CreateProjectedOrderTemplate(templateType, supplierID, supplierName, blanketOrderNo, _
                        entityID, orderClassID, startDate, endDate, UseItemDescription, createdBy)
            ' Both pack trigger types go to CreateUPTTemplate, which receives no templateType, so
            ' they are built the same way.
            Case OrderType.OrderTypes.UnitPackTrigger, OrderType.OrderTypes.WholePackTrigger
                sID = CreateUPTTemplate(supplierID, supplierName, blanketOrderNo, _
                                entityID, orderClassID, startDate, endDate, createdBy)
            Case OrderType.OrderTypes.BuildToLevel
                sID = CreateBuildToLevelTemplate(supplierID, supplierName, blanketOrderNo, _
                                entityID, orderClassID, startDate, endDate, createdBy)
            Case OrderType.OrderTypes.AutoSelect
                sID = CreateAutoSelectTemplate(templateType, supplierID, supplierName, blanketOrderNo, _
                                entityID, orderClassID, startDate, endDate, createdBy)
        End Select

        ' The new sales order ID, or 0 if the type was unmatched or creation failed.
        Return sID
    End Function

    ''' <summary>
    ''' Creates only the header, with no detail lines, inside a transaction; used for blank orders
    ''' and once-off orders.
    ''' </summary>
    Public Shared Function CreateBlankOrderTemplate(ByVal supplierID As Long, _
        ByVal supplierName As String, ByVal blanketOrderNo As String, _
        ByVal entityID As Long, ByVal orderClassID As Integer, _
        ByVal createdBy As String) As Long

        Dim sID As Long = 0

        If supplierID = 0 Then supplierName = "N/A"

        Dim customisationFlag As Byte = CustomisationService.GetCustomisation(CustomisationFunction.SOEZOrderCustomisationFlag, entityID)

        Dim transaction As SqlTransaction = DataUtility.BeginTransaction()
        Try
            InsertNewSalesOrder(entityID, supplierID, supplierName, blanketOrderNo, _
                                customisationFlag, orderClassID, createdBy, sID, transaction)

            DataUtility.CommitTransaction(transaction)
        Catch
            DataUtility.RollbackTransaction(transaction)
            sID = 0
        End Try

        Return sID
    End Function

    Public Shared Function GetTemplateStatus(ByVal transaction_Num As Long, _
        Optional ByVal transaction As SqlTransaction = Nothing) As String
        ' Returned when no order matches or the lookup's exception was swallowed.
        Dim returnVal As String = ""
        Try
            Dim order As TransactionSalesOrder = GetSalesOrder(transaction_Num, transaction)
            If Not order Is Nothing Then
                ' Reads the status from the header loaded through GetSalesOrder, within the
                ' caller's transaction if one was passed.
                Return order.sStatus
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnVal
    End Function

    Public Shared Function GetSalesOrder(ByVal transaction_Num As Long, _
        Optional ByVal transaction As SqlTransaction = Nothing) As TransactionSalesOrder
        Dim so As TransactionSalesOrder = Nothing
        Try
            ' Runs the same query and mapping as GetByTransAction_Num_Reader.
            Using dr As IDataReader = TransactionSalesOrderData.qryMMSTransactionSalesOrder_GetByTransAction_Num_Reader(transaction_Num, transaction)
                If dr.Read Then
                    so = New TransactionSalesOrder(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return so
    End Function

    Public Shared Function CreateSuggestedOrderTemplate(ByVal supplierID As Long, _
        ByVal supplierName As String, ByVal blanketOrderNo As String, _
        ByVal entityID As Long, ByVal orderClassID As Integer, _
        ByVal UseItemDescription As Boolean, ByVal createdBy As String) As Long

        Dim sID As Long = 0

        If supplierID = 0 Then supplierName = "N/A"

        Dim customisationFlag As Byte = CustomisationService.GetCustomisation(CustomisationFunction.SOEZOrderCustomisationFlag, entityID)

        Dim transaction As SqlTransaction = DataUtility.BeginTransaction()
        Try
            InsertNewSalesOrder(entityID, supplierID, supplierName, blanketOrderNo, _
                customisationFlag, orderClassID, createdBy, sID, transaction)

            If orderClassID = Int32.MinValue Then
                orderClassID = 0
            End If

            ' Detail lines come from suggested order items for the supplier, using the
            ' orderClassID mapped to 0 above.
            TransactionSalesOrderDetailService.InsertSuggestedOrderBySupplier( _
                sID, entityID, orderClassID, supplierID, UseItemDescription, transaction)

            DataUtility.CommitTransaction(transaction)
        Catch
            DataUtility.RollbackTransaction(transaction)
            sID = 0
        End Try

        Return sID
    End Function

    Public Shared Function CreateSuggestedOrderByLeadTimeTemplate(ByVal supplierID As Long, _
        ByVal supplierName As String, ByVal blanketOrderNo As String, _
        ByVal entityID As Long, ByVal orderClassID As Integer, _
        ByVal startDate As Date, ByVal endDate As Date, _
        ByVal daysInMonth As Integer, ByVal leadTime As Integer, ByVal orderFreq As Integer, _
        ByVal UseItemDescription As Boolean, ByVal createdBy As String) As Long

        Dim sID As Long = 0

        If supplierID = 0 Then supplierName = "N/A"

        Dim customisationFlag As Byte = CustomisationService.GetCustomisation(CustomisationFunction.SOEZOrderCustomisationFlag, entityID)

        Dim transaction As SqlTransaction = DataUtility.BeginTransaction()
        Try
            InsertNewSalesOrder(entityID, supplierID, supplierName, blanketOrderNo, _
                customisationFlag, orderClassID, createdBy, sID, transaction)

            If orderClassID = Int32.MinValue Then
                orderClassID = 0
            End If

            ' Passes the lead-time inputs (date range, daysInMonth, leadTime, orderFreq) through
            ' to the detail service, which calculates the lines.
            TransactionSalesOrderDetailService.InsertSuggestedOrderByLeadTimeBySupplier(sID, entityID, orderClassID, _
                supplierID, startDate, endDate, daysInMonth, leadTime, orderFreq, UseItemDescription, transaction)

            DataUtility.CommitTransaction(transaction)
        Catch
            DataUtility.RollbackTransaction(transaction)
            sID = 0
        End Try

        Return sID
    End Function

    '************************************
    ' Update Functions
    '************************************
    Public Shared Function Update(ByVal id As Long, ByVal freight As Decimal, ByVal authorisedBy As String, _
        ByVal discount As Decimal, ByVal orderNote As String, ByVal requiredDate As Date, _
        ByVal daysToCover As Integer, Optional ByVal orderReference As String = "", _
        Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim resp As Integer = -1
        Try
            ' transaction is passed by position and orderReference by name. The wrapper's Update
            ' omits both, so those calls use an empty reference and no transaction.
            resp = TransactionSalesOrderData.qryMMSTransactionSalesOrder_Update(id, freight, authorisedBy, _
                discount, orderNote, requiredDate, daysToCover, transaction, orderReference:=orderReference)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return resp
    End Function

    Public Shared Function SetSalesOrderDate(ByVal id As Long, ByVal orderDate As Date) As Integer
        Dim resp As Integer = -1
        Try
            ' Sets the order's date directly; returns -1 if the call throws and the policy
            ' swallows the exception.
            resp = TransactionSalesOrderData.qryMMSTransactionSalesOrder_SetDate(id, orderDate)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return resp
    End Function

    Public Shared Function Update_qryMMSTransactionSalesOrder_GetByTransAction_Num(ByVal transaction_Num As Long, _
            ByVal ds As DataSet, ByVal tableName As String) As Integer
        Dim result As Integer = -1
        Try
            ' Writes the changes held in ds back through the data layer for the named table.
            ' tableName should match the one used when the set was loaded through
            ' GetByTransAction_Num.
            result = TransactionSalesOrderData.Update_qryMMSTransactionSalesOrder_GetByTransAction_Num(transaction_Num, _
                ds, tableName)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    Public Shared Function GetTotals(ByVal tX_num As Long, _
        Optional ByVal transaction As SqlTransaction = Nothing) As TransactionSalesOrderTotals
        Dim totals As TransactionSalesOrderTotals = Nothing
        Try
            Using dr As IDataReader = TransactionSalesOrderData.qryMMSTransactionSalesOrderDetail_Totals_Reader(tX_num, transaction)
                If dr.Read Then
                    ' Only the first row of the totals query is mapped; the result is Nothing when
                    ' the query returns no rows.
                    totals = New TransactionSalesOrderTotals(dr, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return totals
    End Function

    Public Shared Function TotalsByVendor(ByVal tX_num As Long, ByVal entityID As Long, ByVal vendorID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As TransactionSalesOrderTotals
        Dim totals As TransactionSalesOrderTotals = Nothing
        Try
            ' Totals limited to one vendor's lines within the order and entity, mapped from the
            ' first row only.
            Using dr As IDataReader = TransactionSalesOrderData.qryMMSTransactionSalesOrderDetail_ListItemsByVendorNew_Reader(tX_num, entityID, vendorID, transaction)
                If dr.Read Then
                    totals = New TransactionSalesOrderTotals(dr, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return totals
    End Function

    Public Shared Function ListByEntityIDStatusForDDL(ByVal entityID As Long, ByVal status As String) As TransactionSalesOrderList
        Dim soList As TransactionSalesOrderList = Nothing
        Try
            Using dr = TransactionSalesOrderData.qryMMSTransactionSalesOrder_ListByEntityIDStatusForDDL_Reader(entityID, status)
                ' The list is built from the whole reader before Using disposes it, so the list
                ' does not depend on the reader afterwards.
                soList = New TransactionSalesOrderList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return soList
    End Function

    Public Shared Function ListByStatusAndDate(ByVal status As String, ByVal dateLimit As Date) As TransactionSalesOrderList
        Dim soList As TransactionSalesOrderList = Nothing
        Try
            ' DeleteUnprocessedOrders calls this with the status "Unprocessed" and its cutoff
            ' date; whether the cutoff date itself is included depends on the data query.
            Using dr = TransactionSalesOrderData.qryMMSTransactionSalesOrder_ListByStatusAndDate_Reader(status, dateLimit)
                soList = New TransactionSalesOrderList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return soList
    End Function

    Public Shared Function UpdateCustomSortField(ByVal id As Long, ByVal customSortByField As Integer, ByVal customerSortDirection As Integer) As Integer
        Dim resp As Integer = -1
        Try
            ' Stores the sort column and direction on the order header; returns -1 if the policy
            ' swallows an exception.
            resp = TransactionSalesOrderData.qryMMSTransactionSalesOrder_UpdateSortField(id, customSortByField, customerSortDirection)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return resp
    End Function

    Public Shared Function GetByTransactionSupplyOrderID(ByVal transactionSupplyOrderID As Long) As TransactionSalesOrder
        Dim so As TransactionSalesOrder = Nothing

        Try
            ' Finds the sales order linked to a supply order and maps only the first row; the
            ' result is Nothing when nothing is linked.
            Using dataReader As IDataReader = TransactionSalesOrderData.qryMMSTransactionSalesOrder_GetByTransactionSupplyOrderID_Reader(transactionSupplyOrderID)
                If dataReader.Read Then
                    so = New TransactionSalesOrder(dataReader)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return so
    End Function

    Public Shared Sub DeleteUnprocessedOrders(ByVal taskController As ITaskController)
        ' A setting of 0 turns the cleanup off. A value of 7 gives a cutoff of today minus seven
        ' days, at midnight, because Today carries no time part.
        Dim delayDays As Integer = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.SODeleteUnprocessedOrderAfterXDays)
        If delayDays = 0 Then
            'The customer does not want to remove unprocessed orders automatically.
            Return
        End If

        ' taskController is optional; every use of it checks for Nothing, so the sweep can also
        ' run without progress reporting or cancellation.
        If Not taskController Is Nothing Then
            taskController.SetStatusMsg("Starting process to delete unprocessed orders.")
        End If

        'remove unprocessed order that earlier than today - xday
        Dim lastDateAllow As DateTime = DateTime.Today.AddDays(-delayDays)
        ' The list is loaded once before the loop, so orders that become old enough during the
        ' sweep wait for the next run.
        Dim unprocessedOrderList As TransactionSalesOrderList = ListByStatusAndDate( _
            "Unprocessed", lastDateAllow)

        Dim totalProcess As Integer = 0

        Try
            For Each unprocessedOrder As TransactionSalesOrder In unprocessedOrderList
                ' Incremented before the cancellation check, so the status message shows a 1-based
                ' position such as "3 of 10".
                totalProcess = totalProcess + 1

                'check if client request to cancel task?
                If Not taskController Is Nothing Then
                    ' Cancellation is checked before each delete. Orders already deleted stay
                    ' deleted, because each delete is a separate call with no shared transaction.
                    If taskController.IsCancelled Then
                        Exit For
                    End If
                End If

                'display the status for each unprocessed order delete.
                If Not taskController Is Nothing Then
                    ' Uses the list count loaded above as the total.
                    Dim statusMsg As String = String.Format("Deleting unprocessed order {0} of {1} ", totalProcess, unprocessedOrderList.Count)
                    taskController.SetStatusMsg(statusMsg)
                End If

                'delete the order detail and order header
                Dim transactionNo As Long = Convert.ToInt32(unprocessedOrder.iTransaction_num)

                ' Any scheduled action for the order is cancelled before the order is deleted. The
                ' attempt is made for each order, and its result is not checked here.
                ActionItemService.TryCancelScheduledOrderForSalesOrder(transactionNo)

                ' The result of Delete is not checked, so the loop moves on to the next order even
                ' when Delete returned -1.
                TransactionSalesOrderService.Delete(transactionNo)
            Next

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
    End Sub

    Public Shared Function DoesOrderExist(ByVal sReference As String, ByVal entityId As Long, ByVal vendorId As Long) As Boolean
        ' Search which can be used by external services  
        Dim returnValue As Boolean = False
        Try
            ' Delegates to the repository resolved from IoC rather than to
            ' TransactionSalesOrderData, and returns False if the policy swallows an exception.
            returnValue = TransactionSalesOrderDetailRespository.DoesOrderExist(sReference, entityId, vendorId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Instance adapter that lets interface-based callers reach the Shared methods. Each member
    ''' forwards directly to the outer class and holds no state of its own.
    ''' </summary>
    Public Class TransactionSalesOrderServiceWrapper
        Implements ITransactionSalesOrderService

        ''' <summary>
        ''' An explicit parameterless constructor, so the wrapper can be created by reflection or a
        ''' container.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Creates a sales order template for an EntityID and Supplier ID with the items the TemplateType specifies.
        ''' </summary>
        ''' <param name="templateType">The type of template to create</param>
        ''' <param name="entityID">The entity to create the template for</param>
        ''' <param name="supplierID">An optional SupplierID: 0 for no supplier ID</param>
        ''' <param name="supplierName">The name of the supplier if supplierID is not nothing</param>
        ''' <param name="blanketOrderNo">The BlanketOrderNumber of the Supplier Order</param>
        ''' <param name="orderClassID">The OrderClassID to use for this order</param>
        ''' <param name="standardOrderID">The StandardOrderID for when the template type is a StandardOrder</param>
        ''' <param name="startDate">A Parameter relating to the template type to provide appropriate logic</param>
        ''' <param name="endDate">A Parameter relating to the template type to provide appropriate logic</param>
        ''' <param name="daysInMonth">The number of days in a month</param>
        ''' <param name="leadTime">The lead time from the supplier</param>
        ''' <param name="orderFreq">The determined order frequency</param>
        ''' <param name="createdBy">The Activity to assign to items and database changes</param>
        ''' <returns>The ID of the sales order created.</returns>
        ''' <remarks>Uses a transaction for all database changes</remarks>
        Public Function CreateOrderTemplate(ByVal templateType As OrderType.OrderTypes, _
                ByVal entityID As Long, ByVal supplierID As Long, ByVal supplierName As String, ByVal blanketOrderNo As String, _
                ByVal orderClassID As Integer, ByVal standardOrderID As Long, _
                ByVal startDate As Date, ByVal endDate As Date, ByVal daysInMonth As Integer, _
                ByVal leadTime As Integer, ByVal orderFreq As Integer, ByVal createdBy As String) As Long Implements ITransactionSalesOrderService.CreateOrderTemplate
            ' Forwards all arguments unchanged, so the dispatch, transaction and 0-on-failure
            ' behaviour of the Shared CreateOrderTemplate all apply.
            Return TransactionSalesOrderService.CreateOrderTemplate(templateType, entityID, supplierID, supplierName, blanketOrderNo, orderClassID, standardOrderID, startDate, endDate, daysInMonth, leadTime, orderFreq, createdBy)
        End Function

        Public Function CheckSalesOrderInvoiceNumberExist(ByVal vendorID As Long, ByVal invoiceNumber As String) As Boolean Implements Interfaces.ITransactionSalesOrderService.CheckSalesOrderInvoiceNumberExist
            ' The interface member is named for sales orders, but it maps to
            ' CheckInvoiceNumberExist, so supply orders are also searched.
            Return TransactionSalesOrderService.CheckInvoiceNumberExist(vendorID, invoiceNumber)
        End Function

        Public Function GetByTransactionSupplyOrderId(ByVal supplyOrderId As Long) As TransactionSalesOrder Implements Interfaces.ITransactionSalesOrderService.GetByTransactionSupplyOrderId
            Return TransactionSalesOrderService.GetByTransactionSupplyOrderID(supplyOrderId)
        End Function

        '************************************
        ' Update Functions
        '************************************
        ''' <summary>
        ''' Update the a Sales Order
        ''' </summary>
        ''' <param name="id">The ID of Sales Order to update.</param>
        ''' <param name="freight">Freight amount of Sales Order</param>
        ''' <param name="authorisedBy">Authorised By User</param>
        ''' <param name="discount">Discount Amount</param>
        ''' <param name="orderNote">Note for Sales Order</param>
        ''' <param name="requiredDate">Reuired Date For Sales Order</param>
        ''' <param name="daysToCover">Days to Cover for Sales Order</param>
        ''' <returns>Zero if successful</returns>
        ''' <remarks>Calls the qryMMSTransactionSalesOrder_Update stored procedure.</remarks>
        Public Function Update(ByVal id As Long, ByVal freight As Decimal, ByVal authorisedBy As String,
            ByVal discount As Decimal, ByVal orderNote As String, ByVal requiredDate As Date,
            ByVal daysToCover As Integer) As Integer Implements Interfaces.ITransactionSalesOrderService.Update
            ' Calls the Shared Update without orderReference or a transaction, so the update uses
            ' an empty reference and runs outside any caller's transaction.
            Return TransactionSalesOrderService.Update(id, freight, authorisedBy, discount, orderNote, requiredDate, daysToCover)
        End Function

    End Class

End Class
