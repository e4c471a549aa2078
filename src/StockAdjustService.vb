' Wraps the stock adjustment queries of the data layer in shared service calls that return
' business objects built from data readers, or DataSets. Each query method calls the data layer
' inside a Try and hands any exception to the "Service Policy" exception handling policy. It
' rethrows only when the policy asks for that; otherwise it returns Nothing. GetAdjustedStock
' routes a StockAdjustmentType either to the transaction stock-adjust service or to the
' transaction waste service, using two private mapping functions to turn it into each service's
' own enum. No state is kept between calls.
Imports sysglobl
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces


''' <summary>
''' Stock Adjust Service - used to modify stock levels "manually" and provide a 
''' way to drive variance calculations when invoices have been prepared.
''' </summary>
Public Class StockAdjustService

#Region "BOM's"

    ''************************************************************ 
    '''	<summary>
    ''' Check the stocl adjust item, if exists and not non-stock then
    ''' return the recordset
    '''	</summary>
    ''************************************************************
    Public Overloads Shared Function GetStockAdjustBOM(ByVal itemID As Long, ByVal itemCost As Decimal, ByVal groupId As Long) As StockAdjustBOMList


        Dim myDR As IDataReader
        Dim myStockAdjustBOMList As StockAdjustBOMList = Nothing

        Try

            ' The reader goes straight to the StockAdjustBOMList constructor, which builds the
            ' list from its rows.
            myDR = Brinofen.Data.StockAdjustData.qryRENVATECStockAdjust_BOMSelect_Reader(itemID, itemCost, groupId)
            myStockAdjustBOMList = New StockAdjustBOMList(myDR)

        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception propagated. The
            ' bare Throw keeps the original stack trace. When it returns False, the error is
            ' swallowed and the caller receives Nothing.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Assigning to the function name sets the return value, which is Nothing if the query
        ' failed and was swallowed.
        GetStockAdjustBOM = myStockAdjustBOMList


    End Function

#Region "Get DataSet "
    '''************************************************************ 
    '''	<summary>
    ''' Check the stocl adjust item, if exists and not non-stock then
    ''' return the recordset
    '''	</summary>
    '''************************************************************
    Public Overloads Shared Function GetStockAdjustItem(ByVal entityId As Long, ByVal itemID As Long, ByVal itemCost As Decimal) As DataSet


        Dim ds As DataSet = Nothing

        Try

            ds = Brinofen.Data.StockAdjustData.qryRENVATECStockAdjust_Select(entityId, itemID, itemCost)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Only a DataSet that passes ServicesUtility.DataSetValid is returned, so callers must
        ' test for Nothing rather than for empty tables. A swallowed exception leaves ds as
        ' Nothing and reaches this check too.
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If


    End Function

    ''' <summary>
    ''' Returns Nothing for any type outside the two handled groups, so callers must check the
    ''' result. For example, IV_PURCHASE is mapped by GetStockAdjustType to TRX_PURCHASE_TYPE, and
    ''' the resulting transaction list is wrapped in a StockAdjustmentList.
    ''' </summary>
    Public Shared Function GetAdjustedStock(ByVal entityID As Long, ByVal tradingDate As Date, _
                                            ByVal adjustType As StockAdjustmentType, Optional ByVal useBusinessDayLogic As Boolean = False) As StockAdjustmentList
       
        Dim stockAdjustmentList As StockAdjustmentList = Nothing
        Select Case adjustType
           
            Case StockAdjustmentType.IV_PURCHASE, _
                StockAdjustmentType.IV_PURCHASE_RETURN, _
                StockAdjustmentType.IV_SPOILAGE, _
                StockAdjustmentType.IV_INTERNAL_USE, _
                StockAdjustmentType.SCH_SPOILAGE, _
                StockAdjustmentType.SCH_SAMPLING

                ' useBusinessDayLogic is passed through unchanged. It defaults to False when the
                ' caller omits it.
                Dim transanctionStockAdjustList As TransactionStockAdjustList = TransactionStockAdjustService.GetTransactionStockAdjustByDateType(entityID, tradingDate, GetStockAdjustType(adjustType), useBusinessDayLogic)
                stockAdjustmentList = New StockAdjustmentList(transanctionStockAdjustList)

            Case StockAdjustmentType.SalesItemWaste, StockAdjustmentType.SalesItemSampling
                ' The two String.Empty arguments are handed to the waste service as they stand.
                ' Only SalesItemWaste or SalesItemSampling reach here, so GetWasteType never
                ' yields Invalid on this path.
                Dim transactionWasteList As TransactionWasteList = TransactionWasteService.GetTransactionWasteByDateType(entityID, tradingDate, GetWasteType(adjustType), String.Empty, String.Empty, useBusinessDayLogic)
                stockAdjustmentList = New StockAdjustmentList(transactionWasteList)

            Case Else
                ' no action

        End Select

        Return stockAdjustmentList

    End Function

    ''' <summary>
    ''' Maps only the two sales-item types; every other value falls to WasteType.Invalid.
    ''' </summary>
    Private Shared Function GetWasteType(ByVal adjustType As StockAdjustmentType) As WasteType
        Select Case adjustType
            Case StockAdjustmentType.SalesItemWaste
                Return WasteType.SalesItemWaste
            Case StockAdjustmentType.SalesItemSampling
                Return WasteType.SalesItemSampling
            Case Else
                Return WasteType.Invalid
        End Select
    End Function

    ''' <summary>
    ''' Several adjustment types collapse onto one transaction type. Beyond the spoilage group,
    ''' SalesItemSampling and SCH_SAMPLING both give TRX_SAMPLING_TYPE, so their transactions cannot
    ''' be told apart by type alone.
    ''' </summary>
    Private Shared Function GetStockAdjustType(ByVal adjustType As StockAdjustmentType) As StockAdjustType
        Select Case adjustType

            ' Inventory spoilage, schedule spoilage and sales item waste all map to
            ' TRX_SPOILAGE_TYPE, so they share one transaction type.
            Case StockAdjustmentType.IV_SPOILAGE, StockAdjustmentType.SCH_SPOILAGE
                ' inventory invoice spoilage
                Return StockAdjustType.TRX_SPOILAGE_TYPE

            Case StockAdjustmentType.IV_INTERNAL_USE
                Return StockAdjustType.TRX_INTERNAL_USE_TYPE

            Case StockAdjustmentType.IV_PURCHASE
                ' inventory invoice purchase
                Return StockAdjustType.TRX_PURCHASE_TYPE

            Case StockAdjustmentType.IV_PURCHASE_RETURN
                ' invnetory invoice purchase return
                Return StockAdjustType.TRX_IV_PURCHASE_RETURN_TYPE

            Case StockAdjustmentType.SalesItemWaste
                Return StockAdjustType.TRX_SPOILAGE_TYPE

            Case StockAdjustmentType.SalesItemSampling, StockAdjustmentType.SCH_SAMPLING
                Return StockAdjustType.TRX_SAMPLING_TYPE

            Case Else
                ' Any type without a mapping returns Invalid rather than raising an error.
                Return StockAdjustType.Invalid
        End Select
    End Function

    '''************************************************************ 
    '''	<summary>
    ''' Check the stock adjust item, if exists and not non-stock then
    ''' return the recordset
    '''	</summary>
    '''************************************************************

    Public Overloads Shared Function GetStockAdjustDataForWasteByEntityIDItemID(ByVal entityID As Long, ByVal itemID As Long) As StockAdjustBOM

        Dim myStockAdjustBOM As StockAdjustBOM = Nothing

        Try

            ' Using disposes the reader even if building the object throws. Only the first row is
            ' read and any further rows are ignored. With no row, the result stays Nothing.
            Using myDR As IDataReader = Brinofen.Data.StockAdjustData.qryRENVATECStockAdjust_SelectItem_ForWasteByEntityIDItemID_Reader(entityID, itemID)
                If (myDR.Read) Then
                    myStockAdjustBOM = New StockAdjustBOM(myDR)
                End If
            End Using


        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return myStockAdjustBOM


    End Function


    Public Overloads Shared Function GetStockAdjust(ByVal entityId As Long, ByVal itemID As Long, ByVal itemCost As Decimal) As StockAdjustBOM


        Dim myStockAdjustBOM As StockAdjustBOM = Nothing

        Try

            ' Same single-row pattern as the waste lookup: at most the first matching row becomes
            ' a StockAdjustBOM, and no row gives Nothing.
            Using myDR As IDataReader = Brinofen.Data.StockAdjustData.qryRENVATECStockAdjust_Select_Reader(entityId, itemID, itemCost)
                If (myDR.Read) Then
                    myStockAdjustBOM = New StockAdjustBOM(myDR)
                End If
            End Using


        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return myStockAdjustBOM


    End Function

#End Region

  
    ''' <summary>
    ''' The waste and canSample flags go to the data layer unchanged, along with "tbEntityItem" as
    ''' the table name for the results.
    ''' </summary>
    Public Shared Function SelectItemsForWasteSampling(ByVal entityID As Long, ByVal groupID As Integer, ByVal subGroupID As Integer, ByVal waste As Boolean, ByVal canSample As Boolean) As DataSet
        Dim ds As DataSet = Nothing

        Try

            ds = Brinofen.Data.StockAdjustData.qryRENVATECStockAdjust_SelectItem_ForWaste(entityID, groupID, subGroupID, waste, canSample, "tbEntityItem")

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' As in GetStockAdjustItem, a DataSet that fails DataSetValid, or a swallowed query error,
        ' comes back as Nothing.
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

#End Region

End Class
