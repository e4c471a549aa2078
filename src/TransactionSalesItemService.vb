' Provides shared methods that insert, update, delete and query transaction sales item rows and
' their cost and combo rows, mostly by calling the TransactionSalesItemData layer. Most methods
' pass an optional SqlTransaction straight through, so callers can group several writes in one
' database transaction, as InsertComboCosts does with its insert-then-update. Most calls sit in a
' Try block whose exception goes to the Enterprise Library Service Policy. When the policy does
' not ask for a rethrow, the method falls through and returns its seed value, such as -1, False,
' 0, DATETIME_NULL or Nothing. Results reach callers as Booleans, new IDs, DataSets, typed lists
' or business objects.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports RENVATEC.Utilities
Imports Brinofen.Data

Public Class TransactionSalesItemService

#Region " Methods "

    ''' <summary>
    ''' Writes back the item's quantity, sales amounts, status, update flags with their dates and
    ''' the three OtherInfo fields, keyed by TransactionSalesItemID. Entity, period, sales item and
    ''' the other insert-only fields are not sent, so changes to them on the object are not saved by
    ''' this method.
    ''' </summary>
    Public Shared Function Update(ByVal transactionSalesItem As TransactionSalesItem,
                                  Optional ByVal transaction As SqlTransaction = Nothing) As Boolean

        ' Seeded at -1 so that an exception swallowed by the policy leaves a value that reads as
        ' failure below.
        Dim result As Integer = -1
        Try
            With transactionSalesItem

                result = TransactionSalesItemData.qryRENVATECTransactionSalesItem_Update_POS(ID:=.TransactionSalesItemID,
                                                                   Quantity:=.Quantity,
                                                                   Sales_Incl_GST:=.Sales_Incl_GST,
                                                                   Sales_Excl_GST:=.Sales_Excl_GST,
                                                                   Status:=.Status,
                                                                   InventoryUpdate:=.InventoryUpdate,
                                                                   InventoryUpdateDate:=.InventoryUpdateDate,
                                                                   CategorySalesUpdate:=.CategorySalesUpdate,
                                                                   CategorySalesUpdateDate:=.CategorySalesUpdateDate,
                                                                   VarianceUpdate:=.VarianceUpdate,
                                                                   VarianceUpdateDate:=.VarianceUpdateDate,
                                                                   SalesGeneralUpdate:=.SalesGeneralUpdate,
                                                                   SalesGeneralUpdateDate:=.SalesGeneralUpdateDate,
                                                                   ItemsPerSaleUpdate:=.ItemsPerSaleUpdate,
                                                                   ItemsPerSaleUpdateDate:=.ItemsPerSaleUpdateDate,
                                                                   OtherInfo1:=.OtherInfo1,
                                                                   OtherInfo2:=.OtherInfo2,
                                                                   OtherInfo3:=.OtherInfo3,
                                                                   Transaction:=transaction)
            End With

        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception rethrown, and Throw
            ' then rethrows the original exception. Otherwise execution continues past the Try
            ' block with result still at its seed.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' Any positive value from the data call counts as success; zero, a negative value or the
        ' untouched -1 seed all return False.
        If result > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Inserts a new row from the item's fields and, on success, writes the generated ID back onto
    ''' the same object, so the caller's instance carries its TransactionSalesItemID afterwards.
    ''' </summary>
    Public Shared Function Insert(ByVal transactionSalesItem As TransactionSalesItem,
                                  Optional ByVal transaction As SqlTransaction = Nothing) As Boolean

        ' Stays Nothing if the policy swallows an exception, and the row lookup below then decides
        ' the result.
        Dim dts As DataSet = Nothing
        Try
            With transactionSalesItem

                dts = TransactionSalesItemData.qryRENVATECTransactionSalesItem_Insert_POS(
                                                                   EntityID:=.EntityID,
                                                                   EntityTypeID:=.EntityTypeID,
                                                                   OwnerEntityID:=.OwnerEntityID,
                                                                   FiscalYear:=.FiscalYear,
                                                                   StartDate:=.StartDate,
                                                                   EndDate:=.EndDate,
                                                                   PeriodNo:=.PeriodNo,
                                                                   SalesItemID:=.SalesItemID,
                                                                   Quantity:=.Quantity,
                                                                   Sales_Incl_GST:=.Sales_Incl_GST,
                                                                   Sales_Excl_GST:=.Sales_Excl_GST,
                                                                   GSTRate:=.GSTRate,
                                                                   ApplyGST:=.ApplyGST,
                                                                   TransactionTime:=.TransactionTime,
                                                                   Status:=.Status,
                                                                   InventoryUpdate:=.InventoryUpdate,
                                                                   InventoryUpdateDate:=.InventoryUpdateDate,
                                                                   CategorySalesUpdate:=.CategorySalesUpdate,
                                                                   CategorySalesUpdateDate:=.CategorySalesUpdateDate,
                                                                   VarianceUpdate:=.VarianceUpdate,
                                                                   VarianceUpdateDate:=.VarianceUpdateDate,
                                                                   MonthName:=.MonthName,
                                                                   POSTransactionID:=.POSTransactionID,
                                                                   ClerkIDName:=.ClerkIDName,
                                                                   RegisterNumber:=.RegisterNumber,
                                                                   SalesGeneralUpdate:=.SalesGeneralUpdate,
                                                                   SalesGeneralUpdateDate:=.SalesGeneralUpdateDate,
                                                                   ItemsPerSaleUpdate:=.ItemsPerSaleUpdate,
                                                                   ItemsPerSaleUpdateDate:=.ItemsPerSaleUpdateDate,
                                                                   SystemTransactionID:=.SystemTransactionID,
                                                                   OtherInfo1:=.OtherInfo1,
                                                                   CurrentDayNumber:=.CurrentDayNumber,
                                                                   CurrentShiftNumber:=.CurrentShiftNumber,
                                                                   OtherInfo2:=.OtherInfo2,
                                                                   OtherInfo3:=.OtherInfo3,
                                                                   InOutDel:=.InOutDel,
                                                                   SalesItemType:=.SalesItemType,
                                                                   InventoryLink:=.InventoryLink,
                                                                   InventoryLinkID:=.InventoryLinkID,
                                                                   ItemSalesCategoryID:=.ItemSalesCategoryID,
                                                                   BusinessDay:=.BusinessDay,
                                                                   RevenueCentreID:=.RevenueCentreID,
                                                                   SequenceNo:=.SequenceNo,
                                                                   LocationNumber:=.LocationNumber,
                                                                   TaxCodeId:=.TaxCodeID,
                                                                   UsageQuantity:=.UsageQuantity,
                                                                   CustomerInformationId:=.CustomerInformationId,
                                                                   RefundQuantity:=.RefundQuantity,
                                                                   Transaction:=transaction)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Dim id As Long
        ' The new ID is read from the first column of the first returned row; for example, a row
        ' holding 1234 sets TransactionSalesItemID to 1234 and returns True.
        Dim aRow As DataRow = ServicesUtility.GetFirstRow(dts)

        If aRow Is Nothing Then
            Return False
        Else
            id = RENVATEC.Utilities.MxDataUtility.LongValue(aRow.Item(0))
            ' A zero or negative ID is treated as a failed insert, and the object's
            ' TransactionSalesItemID is left as it was.
            If id <= 0 Then
                Return False
            End If
            transactionSalesItem.TransactionSalesItemID = id
            Return True
        End If
    End Function
    ''' <summary>
    ''' Returns True only when the data call returns a positive value; zero, a negative value or the
    ''' -1 seed left by a swallowed exception give False.
    ''' </summary>
    Public Shared Function Delete(ByVal id As Long,
                                  Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        Dim result As Integer = -1
        Try
            result = TransactionSalesItemData.qryRENVATECTransactionSalesItem_Delete(
                ID:=id,
                Transaction:=transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        If result > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns group sales for one entity between two dates in a table named
    ''' tbTransactionSalesItem. An invalid DataSet becomes Nothing, so callers must check for
    ''' Nothing before reading its tables.
    ''' </summary>
    Public Shared Overloads Function GetGroupSalesByEntityDateRange(ByVal entityID As Long,
                                                                    ByVal startDate As Date,
                                                                    ByVal endDate As Date) As DataSet

        Dim dts As DataSet = Nothing
        Try
            dts = TransactionSalesItemData.qryRENVATECTransactionSalesItem_GetGroupSalesByEntityDateRange(
               entityID,
               startDate,
               endDate,
               "tbTransactionSalesItem")

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        If Not ServicesUtility.DataSetValid(dts) Then
            Return Nothing
        Else
            Return dts
        End If

    End Function

    ''' <summary>
    ''' Returns MxConstants.DATETIME_NULL when no rows come back or an exception was swallowed, so
    ''' callers compare against that constant instead of catching an exception.
    ''' </summary>
    Public Shared Function GetLastPolledDate(ByVal entityID As Long) As Date

        Dim dts As DataSet = Nothing
        Try
            dts = TransactionSalesItemData.qryRENVATECTransactionSalesItem_GetLastPolledDate(
                    EntityID:=entityID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' The row check guards the direct Rows(0) access below, which reads only the first row's
        ' LastPolledDate column through MxDataUtility.DateTimeValue.
        If Not ServicesUtility.DataSetHasRows(dts) Then
            Return MxConstants.DATETIME_NULL
        Else
            Return MxDataUtility.DateTimeValue(dts.Tables(0).Rows(0)("LastPolledDate"))
        End If

    End Function

    ''' <summary>
    ''' Returns the row for one ID as a DataSet, or Nothing when the DataSet is not valid or an
    ''' exception was swallowed.
    ''' </summary>
    Public Shared Function GetByTransactionSalesItemID(ByVal transactionSalesItemID As Long,
                                                       Optional ByVal transaction As SqlTransaction = Nothing) As DataSet

        Dim dts As DataSet = Nothing
        Try
            dts = TransactionSalesItemData.qryRENVATECTransactionSalesItem_GetByTransactionSalesItemID(
                                             TransactionSalesItemID:=transactionSalesItemID,
                                             Transaction:=transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        If Not ServicesUtility.DataSetValid(dts) Then
            Return Nothing
        Else
            Return dts
        End If

    End Function

    ''' <summary>
    ''' Builds the list of items for one system transaction from a data reader. The Using block
    ''' closes the reader once the list constructor returns, and the result stays Nothing if an
    ''' exception is swallowed.
    ''' </summary>
    Public Shared Function GetByTransactionID(ByVal systemTransactionID As Long) As TransactionSalesItemList
        Dim list As TransactionSalesItemList = Nothing
        Try
            Using Reader As IDataReader = TransactionSalesItemData.qryRENVATECTransactionSalesItem_GetByTransactionID_Reader(systemTransactionID)
                list = New TransactionSalesItemList(Reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return list
    End Function

    ''' <summary>
    ''' Inserts a row from individual values instead of a TransactionSalesItem and returns the new
    ''' ID rather than a Boolean, since there is no object to write the ID back to. The nullable
    ''' parameters, from business day through refund quantity, let callers pass Nothing for those
    ''' columns.
    ''' </summary>
    Public Overloads Shared Function TransactionSalesItem_Insert_POS(
                                        ByVal entityID As Long,
                                        ByVal entityTypeID As Long,
                                        ByVal ownerEntityID As Long,
                                        ByVal fiscalYear As String,
                                        ByVal startDate As Date,
                                        ByVal endDate As Date,
                                        ByVal periodNo As Integer,
                                        ByVal salesItemID As Long,
                                        ByVal quantity As Double,
                                        ByVal sales_Incl_GST As Decimal,
                                        ByVal sales_Excl_GST As Decimal,
                                        ByVal gSTRate As Double,
                                        ByVal applyGST As Integer,
                                        ByVal transactionTime As Date,
                                        ByVal status As Integer,
                                        ByVal inventoryUpdate As Integer,
                                        ByVal inventoryUpdateDate As Date,
                                        ByVal categorySalesUpdate As Integer,
                                        ByVal categorySalesUpdateDate As Date,
                                        ByVal varianceUpdate As Integer,
                                        ByVal varianceUpdateDate As Date,
                                        ByVal monthName As String,
                                        ByVal posTransactionID As Long,
                                        ByVal clerkIDName As String,
                                        ByVal registerNumber As Integer,
                                        ByVal salesGeneralUpdate As Integer,
                                        ByVal salesGeneralUpdateDate As Date,
                                        ByVal itemsPerSaleUpdate As Integer,
                                        ByVal itemsPerSaleUpdateDate As Date,
                                        ByVal systemTransactionID As Long,
                                        ByVal otherInfo1 As String,
                                        ByVal currentDayNumber As Long,
                                        ByVal currentShiftNumber As Long,
                                        ByVal otherInfo2 As String,
                                        ByVal otherInfo3 As String,
                                        ByVal inOutDel As Integer,
                                        ByVal salesItemType As String,
                                        ByVal inventoryLink As String,
                                        ByVal inventoryLinkID As Long,
                                        ByVal salesCategoryID As Long,
                                        ByVal businessDay As Date?,
                                        ByVal revenueCentreID As Byte?,
                                        ByVal sequenceNo As Integer?,
                                        ByVal locationNumber As Byte?,
                                        ByVal taxCodeId As Int16?,
                                        ByVal usageQuantity As Double?,
                                        ByVal customerInformationId As Long?,
                                        ByVal refundQuantity As Integer?,
                                        Optional ByVal transaction As SqlTransaction = Nothing) As Long
        Dim dts As DataSet = Nothing
        ' Stays 0 when the DataSet is invalid or an exception is swallowed, so 0 means no ID was
        ' obtained.
        Dim result As Long = 0

        Try
            ' salesCategoryID is sent as ItemSalesCategoryID; every other argument goes to the
            ' data parameter of the same name.
            dts = TransactionSalesItemData.qryRENVATECTransactionSalesItem_Insert_POS(
                                                             EntityID:=entityID,
                                                             EntityTypeID:=entityTypeID,
                                                             OwnerEntityID:=ownerEntityID,
                                                             FiscalYear:=fiscalYear,
                                                             StartDate:=startDate,
                                                             EndDate:=endDate,
                                                             PeriodNo:=periodNo,
                                                             SalesItemID:=salesItemID,
                                                             Quantity:=quantity,
                                                             Sales_Incl_GST:=sales_Incl_GST,
                                                             Sales_Excl_GST:=sales_Excl_GST,
                                                             GSTRate:=gSTRate,
                                                             ApplyGST:=applyGST,
                                                             TransactionTime:=transactionTime,
                                                             Status:=status,
                                                             InventoryUpdate:=inventoryUpdate,
                                                             InventoryUpdateDate:=inventoryUpdateDate,
                                                             CategorySalesUpdate:=categorySalesUpdate,
                                                             CategorySalesUpdateDate:=categorySalesUpdateDate,
                                                             VarianceUpdate:=varianceUpdate,
                                                             VarianceUpdateDate:=varianceUpdateDate,
                                                             MonthName:=monthName,
                                                             POSTransactionID:=posTransactionID,
                                                             ClerkIDName:=clerkIDName,
                                                             RegisterNumber:=registerNumber,
                                                             SalesGeneralUpdate:=salesGeneralUpdate,
                                                             SalesGeneralUpdateDate:=salesGeneralUpdateDate,
                                                             ItemsPerSaleUpdate:=itemsPerSaleUpdate,
                                                             ItemsPerSaleUpdateDate:=itemsPerSaleUpdateDate,
                                                             SystemTransactionID:=systemTransactionID,
                                                             OtherInfo1:=otherInfo1,
                                                             CurrentDayNumber:=currentDayNumber,
                                                             CurrentShiftNumber:=currentShiftNumber,
                                                             OtherInfo2:=otherInfo2,
                                                             OtherInfo3:=otherInfo3,
                                                             InOutDel:=inOutDel,
                                                             SalesItemType:=salesItemType,
                                                             InventoryLink:=inventoryLink,
                                                             InventoryLinkID:=inventoryLinkID,
                                                             ItemSalesCategoryID:=salesCategoryID,
                                                             BusinessDay:=businessDay,
                                                             RevenueCentreID:=revenueCentreID,
                                                             SequenceNo:=sequenceNo,
                                                             LocationNumber:=locationNumber,
                                                             TaxCodeId:=taxCodeId,
                                                             UsageQuantity:=usageQuantity,
                                                             CustomerInformationId:=customerInformationId,
                                                             RefundQuantity:=refundQuantity,
                                                             Transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(dts) Then
            ' Unlike Insert, this returns the first column of the first row as it stands, with no
            ' check that it is positive.
            result = RENVATEC.Utilities.MxDataUtility.LongValue(ServicesUtility.GetFirstRow(dts)(0))
        End If
        Return result
    End Function

    ''' <summary>
    ''' Adds a cost row for one sales item. The value named transactionSummaryID is passed as the
    ''' data layer's TransactionSalesItemID, and the data call's integer is returned unchanged, or
    ''' -1 after a swallowed exception.
    ''' </summary>
    Public Shared Function TransactionSalesItemCost_Insert(ByVal transactionSummaryID As Long,
                                              ByVal salesCost As Decimal,
                                              Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1

        Try
            result = TransactionSalesItemData.qryRENVATECTransactionSalesItemCost_Insert(TransactionSalesItemID:=transactionSummaryID,
                                                                                    SalesCost:=salesCost,
                                                                                    Transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Inserts a combo row linking transactionSalesItemId to parentId, together with the combined
    ''' child, child and notional prices. It returns the data call's integer, or -1 after a
    ''' swallowed exception.
    ''' </summary>
    Public Shared Function InsertTransactionSalesItemCombo(ByVal transactionSalesItemId As Long,
                                                           ByVal parentId As Long,
                                                           ByVal combinedChildPrice As Decimal,
                                                           ByVal childPrice As Decimal,
                                                           ByVal notionalPrice As Decimal,
                                                           Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1

        Try
            result = TransactionSalesItemData.qryRENVATECTransactionSalesItemCombo_Insert(TransactionSalesItemId:=transactionSalesItemId,
                                                                                     ParentId:=parentId,
                                                                                     CombinedChildPrice:=combinedChildPrice,
                                                                                     ChildPrice:=childPrice,
                                                                                     notionalPrice:=notionalPrice,
                                                                                     Transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns True only when parentID is greater than zero once the data call has run. Because
    ''' parentID is ByRef, the caller reads its final value afterwards.
    ''' </summary>
    Public Shared Function IsChildInPOSCombo(ByVal transactionSalesItemID As Long,
                                        ByRef parentID As Long,
                                        Optional ByVal transaction As SqlTransaction = Nothing) As Boolean

        Try
            TransactionSalesItemData.qryRENVATECTransactionSalesItemCombo_IsChild(TransactionSalesItemID:=transactionSalesItemID,
                                                                       ParentID:=parentID,
                                                                       Transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If parentID > 0 Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Any non-zero scalar, including a negative one, returns True; 0 from the data call or a
    ''' swallowed exception returns False.
    ''' </summary>
    Public Shared Function IsParentInPOSCombo(ByVal transactionSalesItemID As Long,
                                        Optional ByVal transaction As SqlTransaction = Nothing) As Boolean

        Dim result As Long = 0

        Try
            result = TransactionSalesItemData.qryRENVATECTransactionSalesItemCombo_IsParent_Scalar(TransactionSalesItemID:=transactionSalesItemID,
                                                                       Transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If result <> 0 Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Sets the cost on the cost row found by the value named transactionSummaryID, which is passed
    ''' as TransactionSalesItemID. It returns the data layer's integer, or -1 after a swallowed
    ''' exception.
    ''' </summary>
    Public Shared Function TransactionSalesItemCost_Update(ByVal transactionSummaryID As Long,
                                                           ByVal salesCost As Decimal,
                                                           Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1

        Try
            result = TransactionSalesItemData.qryRENVATECTransactionSalesItemCost_UpdateByTransactionSalesItemID(TransactionSalesItemID:=transactionSummaryID,
                                                                                                            SalesCost:=salesCost,
                                                                                                            Transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Loads an entity's items for the given transaction time into the same bulk list type that
    ''' BulkInsert writes. The Using block closes the reader after the list is built.
    ''' </summary>
    Public Shared Function ListByEntityIDTransactionTime(ByVal entityID As Long,
                                                         ByVal transactionTime As Date) As TransactionSalesItemBulkList
        Dim result As TransactionSalesItemBulkList = Nothing
        Try
            Using Reader As IDataReader = TransactionSalesItemData.qryRENVATECTransactionSalesItem_ListByEntityIDTransactionTime_Reader(EntityID:=entityID,
                                                                                                                                   TransactionTime:=transactionTime)
                result = New TransactionSalesItemBulkList(Reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' There is no Try block here, so any exception from the bulk call reaches the caller without
    ''' going through the Service Policy. A Nothing list throws NullReferenceException at
    ''' list.CreateReader.
    ''' </summary>
    Public Shared Function [BulkInsert](ByVal list As TransactionSalesItemBulkList,
                                        Optional ByVal transaction As SqlTransaction = Nothing) As Long
        ' Seeded at -1 and handed to the bulk call by name; the method returns whatever nextID
        ' holds after that call, so -1 means the call did not assign it.
        Dim nextID As Long = -1
        BulkTransactionSalesItemData.BulkInsertTransactionSalesItem(Reader:=list.CreateReader,
                                                                    nextID:=nextID,
                                                                    transaction:=transaction)
        Return nextID
    End Function

    ''' <summary>
    ''' Returns the last-sold data for the entity and date range, or Nothing when the DataSet is not
    ''' valid or an exception was swallowed.
    ''' </summary>
    Public Shared Overloads Function ListLastTimeSold(ByVal entityID As Long,
                                                      ByVal startDate As Date,
                                                      ByVal endDate As Date) As DataSet

        Dim dts As DataSet = Nothing
        Try
            dts = TransactionSalesItemData.qryRENVATECTransactionSalesItem_ListLastTimeSold(entityID:=entityID,
                                                                                       startDate:=startDate,
                                                                                       endDate:=endDate)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        If ServicesUtility.DataSetValid(dts) Then
            Return dts
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Sets the notional price on one item's combo row and returns the data layer's integer, or -1
    ''' after a swallowed exception.
    ''' </summary>
    Public Shared Function TransactionSalesItemCombo_UpdateNotionalPrice(ByVal transactionSalesItemId As Long,
                                                                         ByVal notionalPrice As Decimal,
                                                                         Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1

        Try
            result = TransactionSalesItemData.qryRENVATECTransactionSalesItemCombo_UpdateNotionalPrice(TransactionSalesItemId:=transactionSalesItemId,
                                                                                                   NotionalPrice:=notionalPrice,
                                                                                                   Transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Same pattern as the notional price update, but for notional cost, with -1 returned after a
    ''' swallowed exception.
    ''' </summary>
    Public Shared Function TransactionSalesItemCombo_UpdateNotionalCost(ByVal transactionSalesItemId As Long,
                                                                       ByVal notionalCost As Decimal,
                                                                       Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1

        Try
            result = TransactionSalesItemData.qryRENVATECTransactionSalesItemCombo_UpdateNotionalCost(TransactionSalesItemId:=transactionSalesItemId,
                                                                                                   NotionalCost:=notionalCost,
                                                                                                   Transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function


    ''' <summary>
    ''' Reads one item as a business object from the first reader row only. It returns Nothing when
    ''' there is no row or an exception is swallowed, so callers must check the result before use.
    ''' </summary>
    Public Shared Function GetTransactionSalesItem(
            ByVal transactionSalesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.TransactionSalesItem

        Dim result As BusinessObjects.TransactionSalesItem = Nothing

        Try
            Using reader As IDataReader = TransactionSalesItemData. _
                qryRENVATECTransactionSalesItem_GetByTransactionSalesItemID_Reader(
                    TransactionSalesItemID:=transactionSalesItemID,
                    Transaction:=transaction)

                If reader.Read Then
                    result = New BusinessObjects.TransactionSalesItem(reader)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Puts a combo's whole cost on the parent: the child first gets a new cost row of zero, then
    ''' the parent's cost row is set to the full cost, both in the optional transaction. For
    ''' example, cost 12.50 with child 7 and parent 5 leaves child 7 at 0 and parent 5 at 12.50.
    ''' Neither result is checked, so the update still runs if the insert returned -1. Only the two
    ''' called methods apply the Service Policy.
    ''' </summary>
    Public Shared Sub InsertComboCosts(ByVal cost As Decimal,
                                       ByVal childID As Long,
                                       ByVal parentID As Long,
                                       Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)

        TransactionSalesItemCost_Insert(transactionSummaryID:=childID,
                                        salesCost:=0,
                                        transaction:=transaction)

        TransactionSalesItemCost_Update(transactionSummaryID:=parentID,
                                        salesCost:=cost,
                                        transaction:=transaction)
    End Sub

    ''' <summary>
    ''' Builds a product mix list grouped by category and department for the entity and date range,
    ''' creating it straight from the reader with the flag True.
    ''' </summary>
    Public Shared Function GetTransactionSalesItemForProductMixByCategoryDepartmentByEntityDateRange(ByVal entityID As Long,
                                                                                                     ByVal startDate As Date,
                                                                                                     ByVal endDate As Date) As TransactionSalesItemProductMixList
        Dim list As TransactionSalesItemProductMixList = Nothing
        Try
            Dim reader As IDataReader = TransactionSalesItemData.qryRENVATECTransactionSalesItem_ProductMixByCategoryDepartment_Reader(
                                                                         entityID:=entityID,
                                                                         startDate:=startDate,
                                                                         endDate:=endDate)
            list = New TransactionSalesItemProductMixList(reader, True)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return list
    End Function

    ''' <summary>
    ''' Gets last year's product mix from MdxData.Sales.WidgetData rather than
    ''' TransactionSalesItemData, and builds the list from the first table of the returned DataSet.
    ''' </summary>
    Public Shared Function GetLastYearSalesItemProductMixByDateRange(ByVal entityID As Long,
                                                                     ByVal startDate As Date,
                                                                     ByVal endDate As Date) As TransactionSalesItemProductMixList
        Dim list As TransactionSalesItemProductMixList = Nothing
        Try

            ' Both dates are cut to midnight with .Date, so input times are ignored; for example,
            ' 14:30 on the end date becomes 00:00 of that day.
            Dim dataSet = MdxData.Sales.WidgetData.LastYearSalesItemProductMixByDateRange(entityID, startDate.Date, endDate.Date)
            list = New TransactionSalesItemProductMixList(dataSet.Tables(0))
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return list
    End Function

    ''' <summary>
    ''' Builds the export product mix for a single business day; the Using block closes the reader
    ''' after the list is built.
    ''' </summary>
    Public Shared Function GetProductMixForExport(ByVal entityID As Long,
                                                  ByVal businessDay As Date) As SalesItemProductMixList
        Dim plist As SalesItemProductMixList = Nothing
        Try
            Using reader As IDataReader = TransactionSalesItemData.qryRENVATECTransactionSalesItem_ProductMixForExport_Reader(
                                                                                                     EntityID:=entityID,
                                                                                                     BusinessDay:=businessDay)
                plist = New SalesItemProductMixList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return plist
    End Function


    ''' <summary>
    ''' Unlike most methods here, the transaction is required, so this check can run inside the same
    ''' SqlTransaction as MarkInventoryProcessed. The scalar from the data call is returned directly
    ''' as the result.
    ''' </summary>
    Public Shared Function IsInventoryProcessed(ByVal transactionSalesItemId As Long,
                                                ByVal transaction As SqlClient.SqlTransaction) As Boolean

        Try
            Return TransactionSalesItemData.qryRENVATECTransactionSalesItem_CheckInventoryProcessed_Scalar(transactionSalesItemId,
                                                                                                       transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' This section is only reached if the exception policy doesn't require us to rethrow the error.
        Return False
    End Function

    ''' <summary>
    ''' Takes a required transaction, like IsInventoryProcessed, so a caller can check and then mark
    ''' an item within one SqlTransaction. Nothing is returned, and a swallowed exception leaves the
    ''' caller with no sign of failure.
    ''' </summary>
    Public Shared Sub MarkInventoryProcessed(ByVal transactionSalesItemId As Long,
                                             ByVal transaction As SqlClient.SqlTransaction)

        Try
            TransactionSalesItemData.qryRENVATECTransactionSalesItem_MarkInventoryProcessed(transactionSalesItemId,
                                                                                       transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub


#End Region

End Class
