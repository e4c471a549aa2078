' Wraps the recipe data-access calls for sales items so callers get DataSets, typed lists, ids or
' flags instead of raw queries. Each method delegates to SalesItemRecipeData and passes any
' exception to the "Service Policy" exception policy, rethrowing only when the policy asks for it;
' otherwise the method's default or sentinel value comes back. Every insert, update or delete that
' calls ClearRecipeCache first drops the shared recipe and topping-count caches, so the next
' ListIngredientsWithCache reads fresh rows. The bill-of-materials part builds tree DataSets,
' grafts sub-BOM lists into recipe trees with renumbered ids, and rolls costs up recursively
' through GetBOMCost and GetYieldQty.
Imports System.Transactions
Imports Brinofen.BusinessObjects.Ordering
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

Public Class SalesItemRecipeService

#Region "Multiple Zones and ServiceType"


    ''' <summary>
    ''' Returns the recipes for one sales item, filtered by entity and service type, as a typed
    ''' list. The Using block disposes the reader as soon as the list constructor returns, so the
    ''' constructor has to read every row it needs. If the policy swallows an exception, Nothing is
    ''' returned.
    ''' </summary>
    Public Shared Function ListZonesServiceTypes_Reader(ByVal id As Int64, ByVal entityID As Int64, ByVal serviceTypeID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.SalesItemRecipeList
        Dim oBoPrs As BusinessObjects.SalesItemRecipeList = Nothing

        Try
            Using dr As IDataReader = SalesItemRecipeData.qryRENVATECSalesItemRecipe_ListZonesServiceTypes_Reader(id, entityID, serviceTypeID, transaction)
                oBoPrs = New BusinessObjects.SalesItemRecipeList(dr)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return oBoPrs
    End Function

    ''' <summary>
    ''' Hands the lookup to IngredientsService along with this type's reader query, its cache getter
    ''' and inserter, and the recipe-ingredient type tag. IngredientsService decides when the cache
    ''' is used. The write methods below clear that same recipe cache.
    ''' </summary>
    Public Shared Function ListIngredientsWithCache(ByVal id As Long, ByVal entityID As Long, ByVal serviceTypeID As Integer,
                                                     Optional ByVal transaction As SqlTransaction = Nothing) As IEnumerable(Of BusinessObjects.IIngredients)
        Return IngredientsService.ListIngredientsWithCache(id, entityID, serviceTypeID, AddressOf SalesItemRecipeData.qryRENVATECSalesItemRecipe_ListIngredients_Reader, AddressOf ServiceCache.GetRecipeCache, AddressOf ServiceCache.InsertRecipeCache, BusinessObjects.IIngredients.IngredientsType.SalesItemRecipeIngredient, transaction)
    End Function

#End Region

#Region "Insert/Delete"


    ''' <summary>
    ''' Has no try/catch, so data-layer exceptions reach the caller without going through the
    ''' exception policy.
    ''' </summary>
    Public Shared Function ListAllForUnits() As DataSet
        Dim ds As DataSet = Nothing
        ds = SalesItemRecipeData.qryRENVATECSalesItemRecipe_ListAllForUnits
        ' A DataSet that fails DataSetValid becomes Nothing, so callers only need to check for
        ' Nothing.
        If DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function

    Public Shared Function RecipeInsert(salesItemID As Long,
                                type As String,
                                typeID As Long,
                                typeDescription As String) As DataSet
        ' The cache is cleared before the insert runs. It is cleared even when the insert then
        ' fails.
        ClearRecipeCache()
        Dim ds As DataSet = Nothing
        Try
            ds = SalesItemRecipeData.qryRENVATECSalesItemRecipe_Insert(salesItemID, type, typeID, typeDescription)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the new id from the data call. It returns -1 when the policy swallows an exception.
    ''' The optional transaction lets a caller run this insert inside its own SQL transaction.
    ''' </summary>
    Public Shared Function RecipeInsertALL(salesItemID As Long,
                                type As String,
                                typeID As Long,
                                typeDescription As String,
                                performVarianceAnalysis As Integer,
                                salesUnit As String,
                                salesUnitAmount As Double,
                                salesUnitCost As Double,
                                salesPrice As Decimal,
                                classification As String,
                                wastePercent As Double,
                                zoneId As Integer,
                                serviceTypeId As Integer,
                                Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ClearRecipeCache()
        ' -1 is the value returned when the call throws and the policy does not rethrow.
        Dim id As Integer = -1
        Try
            id = SalesItemRecipeData.qryRENVATECSalesItemRecipe_InsertAll(salesItemID,
                                                                     type,
                                                                     typeID,
                                                                     typeDescription,
                                                                     performVarianceAnalysis,
                                                                     salesUnit,
                                                                     salesUnitAmount,
                                                                     salesUnitCost,
                                                                     salesPrice,
                                                                     classification,
                                                                     wastePercent,
                                                                     zoneId, serviceTypeId, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return id
    End Function

    ''' <summary>
    ''' Returns the data call's integer result. It returns -1 if the policy swallows an error.
    ''' </summary>
    Public Shared Function CopyRecipeFromAnotherSalesItem(
                                copyFromSalesItemID As Long,
                                copyToSaleSItemID As Long) As Integer
        Dim id As Integer = -1
        Try
            id = SalesItemRecipeData.qryRENVATECSalesItemRecipe_CopyRecipe(copyFromSalesItemID, copyToSaleSItemID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return id
    End Function

    ''' <summary>
    ''' Returns the data layer's integer result. It returns -1 when an error is swallowed.
    ''' </summary>
    Public Shared Function RecipeDelete(id As Long) As Integer
        ClearRecipeCache()
        Dim val As Integer = -1
        Try
            val = SalesItemRecipeData.qryRENVATECSalesItemRecipe_Delete(id)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return val
    End Function

    Public Shared Function RecipeUpdateAll(salesItemID As Long,
                                   performvarianceAnalysis As Integer,
                                   salesUnit As String,
                                   salesAmount As Double,
                                   classification As String,
                                   wastePercent As Double,
                                   salesUnitCost As Double,
                                   zoneId As Integer,
                                   serviceTypeID As Integer) As Integer
        ClearRecipeCache()
        Dim val As Integer = -1
        Try
            val = SalesItemRecipeData.qryRENVATECSalesItemRecipe_UpdateAll(salesItemID,
                                                                      performvarianceAnalysis,
                                                                      salesUnit,
                                                                      salesAmount,
                                                                      classification,
                                                                      wastePercent,
                                                                      salesUnitCost,
                                                                      zoneId,
                                                                      serviceTypeID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return val
    End Function

    ''' <summary>
    ''' Accepts the caller's transaction, so the delete can be grouped with the inserts of a full
    ''' recipe replacement.
    ''' </summary>
    Public Shared Function RecipeDeleteAllForSalesItem(salesItemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ClearRecipeCache()
        Dim returnValue As Integer = -1
        Try
            returnValue = SalesItemRecipeData.qryRENVATECSalesItemRecipe_DeleteAllForSalesItem(salesItemID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' The row is matched by type, sales item, item, service type and zone together. The cache is
    ''' cleared before the delete.
    ''' </summary>
    Public Shared Function RecipeDeleteBySalesItemIDAndItemID(ByVal type As String,
                                                    salesItemID As Long,
                                                    itemID As Long, serviceTypeId As MxEnums.PosServiceType, zoneID As Integer) As Integer
        ClearRecipeCache()
        Dim returnValue As Integer = -1
        Try
            returnValue = SalesItemRecipeData.qryRENVATECSalesItemRecipe_DeleteBySalesItemIDAndItemID(type, salesItemID,
                                                                    itemID, serviceTypeId, zoneID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

#End Region

#Region "List"

    Public Shared Function ListByItemID(itemID As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = SalesItemRecipeData.qryRENVATECSalesItemRecipe_ListByItemID(itemID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Same pattern as ListZonesServiceTypes_Reader. The list is built while the reader is open,
    ''' and Nothing is returned on a swallowed error.
    ''' </summary>
    Public Shared Function ListByItemID_Reader(itemID As Long) As BusinessObjects.SalesItemRecipeList
        Dim salesitemrecipePrs As BusinessObjects.SalesItemRecipeList = Nothing

        Try
            Using dr As IDataReader = SalesItemRecipeData.qryRENVATECSalesItemRecipe_ListByItemID_Reader(itemID)
                salesitemrecipePrs = New BusinessObjects.SalesItemRecipeList(dr)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return salesitemrecipePrs
    End Function

    ''' <summary>
    ''' Receives the new zone and service type together with the old ones, and passes all of them to
    ''' the data call.
    ''' </summary>
    Public Shared Function RecipeUpdateBySalesItemIDAndItemID(
                                                   salesItemID As Long,
                                                   type As String,
                                                   itemID As Long,
                                                   performvarianceAnalysis As Integer,
                                                   salesUnit As String,
                                                   salesAmount As Double,
                                                   classification As String,
                                                   wastePercent As Double,
                                                   salesUnitCost As Double,
                                                   zoneId As Integer,
                                                   serviceTypeID As Integer,
                                                   oldServiceTypeId As MxEnums.PosServiceType,
                                                   oldZoneID As Integer) As Integer
        ClearRecipeCache()
        Dim val As Integer = -1
        Try
            val = SalesItemRecipeData.qryRENVATECSalesItemRecipe_UpdateBySalesItemIDAndItemID(
                                                                    salesItemID,
                                                                    type,
                                                                    itemID,
                                                                    performvarianceAnalysis,
                                                                    salesUnit,
                                                                    salesAmount,
                                                                    classification,
                                                                    wastePercent,
                                                                    salesUnitCost,
                                                                    zoneId,
                                                                    serviceTypeID,
                                                                    oldServiceTypeId,
                                                                    oldZoneID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return val
    End Function

    Public Shared Function ListBySalesItemIDAndItemID(ByVal type As String,
                                                    salesItemID As Long,
                                                    itemID As Long, serviceTypeId As MxEnums.PosServiceType, zoneid As Integer) As DataSet

        Dim ds As DataSet = Nothing
        Try
            ds = SalesItemRecipeData.qryRENVATECSalesItemRecipe_ListBySalesItemIDAndItemID(salesItemID,
                                                                    type,
                                                                    itemID, serviceTypeId, zoneid)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' There is no Return after the Catch, so a swallowed exception makes the function end with
    ''' Integer's default of 0.
    ''' </summary>
    Public Shared Function UpdateItemCost(salesItemID As Long,
                                                   itemID As Long, serviceTypeId As MxEnums.PosServiceType) As Integer

        Try
            Return SalesItemRecipeData.qryRENVATECSalesItemRecipe_UpdateItemCost(salesItemID,
                                                                    itemID, serviceTypeId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

    Public Shared Function ListBySalesItemIDZoneIDServiceTypeID(ByVal id As Long, ByVal zoneID As Integer, ByVal serviceTypeID As Integer) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = SalesItemRecipeData.qryRENVATECSalesItemRecipe_ListBySalesItemIDZoneIDServiceTypeID(id, zoneID, serviceTypeID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function


#End Region

#Region "ListComplex"

    Public Shared Function ListBySalesItemIDComplex(salesItemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ' The two empty argument slots keep the data method's optional defaults, and only the
            ' transaction is supplied by name position.
            ds = SalesItemRecipeData.qryRENVATECSalesItemRecipe_ListBySalesItemIDComplex(salesItemID, , , transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function

    Public Shared Function ListBySalesItemIDComplex_Reader(salesItemID As Long) As BusinessObjects.SalesItemRecipeList
        Dim salesitemrecipePrs As BusinessObjects.SalesItemRecipeList = Nothing

        Try
            Using dr As IDataReader = SalesItemRecipeData.qryRENVATECSalesItemRecipe_ListBySalesItemIDComplex_Reader(salesItemID)
                salesitemrecipePrs = New BusinessObjects.SalesItemRecipeList(dr)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return salesitemrecipePrs
    End Function

#End Region

#Region "CheckExists"

    ''' <summary>
    ''' Returns True only when the scalar id is positive. A zero, a negative value or a swallowed
    ''' exception (recordID stays 0) all give False.
    ''' </summary>
    Public Shared Function CheckExists(salesItemID As Long,
                             type As String,
                             typeID As Long, serviceTypeID As Integer, zoneID As Integer) As Boolean
        Dim recordID As Integer
        Try
            recordID = SalesItemRecipeData.qryRENVATECSalesItemRecipe_CheckExists_Scalar(salesItemID, type, typeID, serviceTypeID, zoneID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return recordID > 0
    End Function

#End Region

#Region "Initiate"

    ''' <summary>
    ''' Clears the caches before running. Like UpdateItemCost, it returns 0 if the policy swallows
    ''' the exception.
    ''' </summary>
    Public Shared Function Initiate(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ClearRecipeCache()
        Try
            Return SalesItemRecipeData.qryRENVATECSalesItemRecipe_Initiate(transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Named arguments bind by parameter name, so changing the data method's parameter order does
    ''' not change this call.
    ''' </summary>
    Public Shared Function UpdateSalesUnitCost(ByVal salesItemRecipeID As Long, salesunitcost As Double, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Try
            Return SalesItemRecipeData.qryRENVATECSalesItemRecipe_UpdateSalesUnitCost(salesItemRecipeID:=salesItemRecipeID, salesunitcost:=salesunitcost, transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

#Region "Change Sales Item Class"

    Public Shared Function ListByItemClassID(ByVal itemclassID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.SalesItemRecipeList
        Dim oBoPrs As BusinessObjects.SalesItemRecipeList = Nothing

        Try
            Using dr As IDataReader = SalesItemRecipeData.qryRENVATECSalesItemRecipe_ListByItemClassID_Reader(itemclassID, transaction)
                oBoPrs = New BusinessObjects.SalesItemRecipeList(dr)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return oBoPrs
    End Function


    ''' <summary>
    ''' Has no cache clear. A swallowed exception gives 0.
    ''' </summary>
    Public Shared Function UpdateDescription(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Try
            Return SalesItemRecipeData.qryRENVATECSalesItemRecipe_UpdateDescription(transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

#End Region

#Region "Get All Recipes (XML)"

    ''' <summary>
    ''' Returns String.Empty rather than Nothing when the policy swallows an error, so callers can
    ''' test for an empty string.
    ''' </summary>
    Public Shared Function GetAllRecipesXML() As String
        Dim xmlResult As String = String.Empty
        Try
            xmlResult = SalesItemRecipeData.qryRENVATECRecipes_GetAllXML_Xml()
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return xmlResult
    End Function

#End Region

#Region "Bill Of Materials"

    ''' <summary>
    ''' Entity-filtered form of BomTreeView. It is chosen by BOMTree whenever entityID is non-zero.
    ''' </summary>
    Private Shared Function BomTreeViewByEntityID(itemID As Long, entityID As Long, zoneIDFilter As Integer, serviceTypeIDFilter As Integer) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = SalesItemRecipeData.qryRENVATECItem_BomTreeViewByEntityID(
                itemID, entityID, zoneIDFilter, serviceTypeIDFilter)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function

    Private Shared Function BomTreeView(itemID As Long, zoneIDFilter As Integer, serviceTypeIDFilter As Integer) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = SalesItemRecipeData.qryRENVATECItem_BomTreeView(
                itemID, zoneIDFilter, serviceTypeIDFilter)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' maxID is passed ByRef, so the data call fills it. RecipeTree then uses that value as the
    ''' offset for renumbering grafted sub-BOM ids.
    ''' </summary>
    Private Shared Function RecipeTreeViewByEntityID(salesitemID As Long, entityID As Long, zoneIDFilter As Integer, serviceTypeIDFilter As Integer, ByRef maxID As Integer) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = SalesItemRecipeData.qryMMSalesItem_RecipeTreeViewByEntityID(
                salesitemID, entityID, zoneIDFilter, serviceTypeIDFilter, maxID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function

    Private Shared Function MMSalesItem_RecipeTreeView(salesitemID As Long, zoneIDFilter As Integer, serviceTypeIDFilter As Integer, ByRef maxID As Integer) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = SalesItemRecipeData.qryMMSalesItem_RecipeTreeView(
                salesitemID, zoneIDFilter, serviceTypeIDFilter, maxID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' An entityID of 0 selects the unfiltered tree query; any other value filters by entity.
    ''' </summary>
    Public Shared Function BOMTree(salesItemID As Long, entityID As Long, zoneIDFilter As Integer, serviceTypeIDFilter As Integer) As DataSet
        Dim dsBom As DataSet

        If entityID = 0 Then
            dsBom = BomTreeView(salesItemID, zoneIDFilter, serviceTypeIDFilter)
        Else
            dsBom = BomTreeViewByEntityID(salesItemID, entityID, zoneIDFilter, serviceTypeIDFilter)
        End If

        If dsBom IsNot Nothing Then
            ' Rows with a null UniqueParentID are the tree roots. Each root's cost is the sum of
            ' its children's costs, computed recursively with a yield of 1.0, so the top level is
            ' not divided. The recursion also rewrites Cost and SalesQuantity on every descendant
            ' row.
            For Each dr In dsBom.Tables(0).Select("UniqueParentID IS NULL")
                dr("Cost") = GetBOMCost(dr("UniqueID"), dsBom.Tables(0), 1.0)
            Next
        End If

        Return dsBom
    End Function

    ''' <summary>
    ''' Builds a typed BOM tree list for one item. RecipeTree calls it once per expandable row when
    ''' no entity is given.
    ''' </summary>
    Public Shared Function BOMTreeViewList(itemID As Long, zoneIDFilter As Integer, serviceTypeIDFilter As Integer) As BusinessObjects.BomTreeViewList
        Dim oBomTreeViewList As BusinessObjects.BomTreeViewList = Nothing

        Try
            Using dr As IDataReader = SalesItemRecipeData.qryRENVATECItem_BomTreeView_Reader(itemID, zoneIDFilter, serviceTypeIDFilter)
                oBomTreeViewList = New BusinessObjects.BomTreeViewList(dr)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return oBomTreeViewList
    End Function

    Public Shared Function BOMTreeViewListByEntityID(itemID As Long, entityID As Long, zoneIDFilter As Integer, serviceTypeIDFilter As Integer) As BusinessObjects.BomTreeViewList
        Dim oBomTreeViewList As BusinessObjects.BomTreeViewList = Nothing

        Try
            Using dr As IDataReader = SalesItemRecipeData.qryRENVATECItem_BomTreeViewByEntityID_Reader(itemID, entityID, zoneIDFilter, serviceTypeIDFilter)
                oBomTreeViewList = New BusinessObjects.BomTreeViewList(dr)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return oBomTreeViewList
    End Function

    ''' <summary>
    ''' Builds a recipe tree. Table 0 holds the recipe rows and table 1 the rows to expand; each
    ''' table-1 item's own BOM is fetched, renumbered, appended to table 0 and costed. The first row
    ''' of table 0 then receives the total. A failure anywhere goes to the exception policy, and a
    ''' partially built DataSet may still be returned.
    ''' </summary>
    Public Shared Function RecipeTree(salesitemID As Long, entityID As Long, zoneIDFilter As Integer, serviceTypeIDFilter As Integer) As DataSet
        'Bom Main Materials
        Dim resultDataSet As DataSet = Nothing
        ' bomList collects one sub-BOM at a time. It is cleared after each batch is copied into
        ' table 0.
        Dim bomList As New BusinessObjects.BomTreeViewList()
        Dim maxID As Integer
        Dim uniqId As Integer = 0

        Try

            If entityID = 0 Then
                resultDataSet = MMSalesItem_RecipeTreeView(salesitemID, zoneIDFilter, serviceTypeIDFilter, maxID)
            Else
                resultDataSet = RecipeTreeViewByEntityID(salesitemID, entityID, zoneIDFilter, serviceTypeIDFilter, maxID)
            End If


            Dim itemID As Int32
            Dim uniqueID As Int32
            Dim itemParentID As Int32
            Dim itemLevel As Int32
            Dim uniqueParentID As Int32

            Dim zoneID As Int32
            Dim zone As String
            Dim serviceTypeID As Int32
            Dim salesUnit As String
            Dim SalesQuantity As Double

            'Bom Materials Cost is a sum of all its main Item cost
            Dim bomCost = 0.0
            Dim bomMainMaterialCost = 0.0
            Dim sumSubmaterialCost = 0.0
            ' A null result from the tree query skips all costing, and Nothing is returned.
            If Not resultDataSet Is Nothing Then
                'Bom Main Materials Sum
                For Each dr As DataRow In resultDataSet.Tables(0).Rows
                    ' ToString of a DBNull is empty, so root rows with no parent are left out of
                    ' this sum. The string Cost is converted to Double implicitly by the +=
                    ' operation.
                    If dr.Item("UniqueParentID").ToString() <> "" Then
                        bomMainMaterialCost += dr.Item("Cost").ToString()
                    End If
                Next
                For Each dr As DataRow In resultDataSet.Tables(1).Rows
                    ' Each field is read with a fallback value for when the column is absent or
                    ' empty. The zone, service type, unit and quantity read here are later copied
                    ' onto the grafted sub-BOM root.
                    itemID = (MxDataUtility.TryGetValueFromRow(Of Int32)(dr, "ItemID", 0))
                    uniqueID = (MxDataUtility.TryGetValueFromRow(Of Int32)(dr, "UniqueID", 0))
                    itemParentID = (MxDataUtility.TryGetValueFromRow(Of Int32)(dr, "ItemParentID", 0))
                    itemLevel = (MxDataUtility.TryGetValueFromRow(Of Int32)(dr, "itemLevel", 0))
                    uniqueParentID = (MxDataUtility.TryGetValueFromRow(Of Int32)(dr, "UniqueParentID", 0))

                    zoneID = (MxDataUtility.TryGetValueFromRow(Of Int32)(dr, "ZoneID", 0))
                    zone = (MxDataUtility.TryGetValueFromRow(Of String)(dr, "Zone", ""))
                    serviceTypeID = (MxDataUtility.TryGetValueFromRow(Of Int32)(dr, "ServiceTypeID", 9))
                    salesUnit = (MxDataUtility.TryGetValueFromRow(Of String)(dr, "SalesUnit", ""))
                    SalesQuantity = (MxDataUtility.TryGetValueFromRow(Of Double)(dr, "SalesQuantity", 0))

                    Dim baseUnit As String = ""
                    Dim baseQty As Double = 1.0
                    Dim bomUniqueID As Integer
                    bomUniqueID = uniqueID
                    Dim subItemList As BusinessObjects.BomTreeViewList = BOMTreeViewList(itemID, zoneIDFilter, serviceTypeIDFilter)

                    If entityID = 0 Then
                        subItemList = BOMTreeViewList(itemID, zoneIDFilter, serviceTypeIDFilter)
                    Else
                        subItemList = BOMTreeViewListByEntityID(itemID, entityID, zoneIDFilter, serviceTypeIDFilter)
                    End If
                    ' Rows whose item has no BOM are skipped entirely and add nothing to
                    ' sumSubmaterialCost.
                    If subItemList Is Nothing OrElse subItemList.Count = 0 Then
                        Continue For
                    End If
                    ' Sorting by UniqueID in ascending order puts the largest id last. The loop
                    ' relies on that when it sets maxID from the final item.
                    subItemList.Sort(Function(p1, p2) p1.UniqueID.CompareTo(p2.UniqueID))
                    If (subItemList IsNot Nothing) Then
                        For Each subItem In subItemList
                            Dim subItemLocal = subItem
                            ' Shifting by maxID keeps the grafted ids clear of those already in
                            ' the tree. For example, with maxID 12, sub-items 1, 2 and 3 become
                            ' 13, 14 and 15.
                            subItemLocal.UniqueID = subItemLocal.UniqueID + maxID

                            ' Int32.MinValue marks the sub-list's root. The root takes the
                            ' expanded row's parent, level, zone, service type and sales figures,
                            ' so it sits where that row was. Its renumbered id, yield unit and
                            ' yield quantity become the basis for costing this sub-BOM.
                            If subItemLocal.UniqueParentID = Int32.MinValue Then
                                subItemLocal.UniqueParentID = uniqueParentID
                                subItemLocal.ItemParentID = itemParentID
                                subItemLocal.ItemLevel = itemLevel

                                subItemLocal.ZoneID = zoneID
                                subItemLocal.Zone = zone
                                subItemLocal.ServiceTypeID = serviceTypeID
                                subItemLocal.SalesUnit = salesUnit
                                subItemLocal.SalesQuantity = SalesQuantity

                                'new sub-bom uniqId
                                bomUniqueID = (subItemLocal.UniqueID)
                                baseUnit = subItemLocal.YieldUnit
                                baseQty = subItemLocal.YieldQty

                            Else
                                ' Non-root entries keep their internal links through the same
                                ' offset, and their depth is pushed down by the expanded row's
                                ' level. For example, a child at level 1 under a row at level 2
                                ' ends up at level 3.
                                subItemLocal.UniqueParentID = subItemLocal.UniqueParentID + maxID
                                subItemLocal.ItemLevel = subItemLocal.ItemLevel + itemLevel
                            End If

                            uniqId = subItemLocal.UniqueID
                            bomList.Add(subItem)
                        Next

                        'reset maxID
                        maxID = uniqId

                        bomList.Item(0).Cost = bomCost
                    End If

                    'WO#48635 - Bug - BOMs (Bill of Materials) show 0% cost percent, even though there is a cost
                    'Set proper Cost & SalesQuantity based on YieldQty to calculate correct Beginning Inventory in ProductMix Dept'
                    Dim bomCostBySalesQty As Double = GetBOMCost(bomUniqueID, subItemList, GetYieldQty(baseUnit, salesUnit, baseQty)) * SalesQuantity

                    'find the current bom  main material and set cost
                    Dim q = subItemList.Where(Function(i) i.UniqueID = bomUniqueID).[Select](Function(b) b)
                    ' Single throws when zero or more than one entry has this id. That exception
                    ' goes to the exception policy like any other failure.
                    q.Single().Cost = bomCostBySalesQty

                    'simply increment total cost of submaterial cost 
                    sumSubmaterialCost += bomCostBySalesQty

                    If (bomList IsNot Nothing) Then
                        ' Copies this batch into table 0 before the list is cleared for the next
                        ' expanded row.
                        AddNewRow(resultDataSet.Tables(0), bomList)
                        bomList.Clear()
                    End If

                Next
                ' The final total is the non-root costs from table 0 plus every grafted sub-BOM
                ' cost. It is written to the first row of table 0.
                bomMainMaterialCost += sumSubmaterialCost
                resultDataSet.Tables(0).Rows(0).Item("Cost") = bomMainMaterialCost
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return resultDataSet
    End Function


    ''' <summary>
    ''' Sums the costs of the direct children of uniqueId. A BOM child first gets its own cost
    ''' recomputed from its children, scaled by that child's converted yield and sales quantity.
    ''' Each child's Cost and SalesQuantity are then divided by the parent's yield in place, so
    ''' running it again on the same entries divides them again.
    ''' </summary>
    Private Shared Function GetBOMCost(uniqueId As Integer, list As List(Of BusinessObjects.BomTreeView), yieldQty As Double) As Double
        Dim sublist = (From i In list
                      Where i.UniqueParentID = uniqueId
                      Select i).ToList()

        Dim cost As Double = 0
        For Each i In sublist
            If i.ItemType = "BOM" Then
                Dim baseQty As Double = GetYieldQty(i.YieldUnit, i.SalesUnit, i.YieldQty)
                i.Cost = GetBOMCost(i.UniqueID, list, baseQty) * i.SalesQuantity
            End If
            ' For example, with a yieldQty of 4, a child cost of 8 becomes 2 and a quantity of 2
            ' becomes 0.5.
            i.Cost = CType(i.Cost / yieldQty, Double)
            i.SalesQuantity = CType(i.SalesQuantity / yieldQty, Double)

            cost += i.Cost
        Next

        Return cost
    End Function

    ''' <summary>
    ''' DataTable form of the list version with the same rollup and in-place division. Every level
    ''' scans all rows to find the children, so the work grows with both the row count and the tree
    ''' depth.
    ''' </summary>
    Private Shared Function GetBOMCost(uniqueId As Integer, list As DataTable, yieldQty As Double) As Double
        Dim CostTotal As Double = 0
        For Each row As DataRow In list.Rows
            ' Root rows have a null parent and never match a child id, so they are skipped before
            ' the cast.
            If Not IsDBNull(row.Item("UniqueParentID")) Then
                If CType(row.Item("UniqueParentID"), Int32) = uniqueId Then

                    If (row.Item("ItemType").ToString() = "BOM") Then
                        ' A missing or empty YieldQty falls back to 1.0, which leaves the
                        ' children's costs undivided.
                        Dim baseQty As Double = GetYieldQty(row.Item("YieldUnit").ToString(), row.Item("SalesUnit").ToString(), MxDataUtility.TryGetValueFromRow(row, "YieldQty", 1.0))

                        row.Item("Cost") = GetBOMCost(CType(row.Item("UniqueID"), Int32), list, baseQty) * CType(row.Item("SalesQuantity"), Double)
                    End If

                    row.Item("Cost") = CType(row.Item("Cost"), Double) / yieldQty
                    row.Item("SalesQuantity") = CType(row.Item("SalesQuantity"), Double) / yieldQty

                    CostTotal += CType(row.Item("Cost"), Double)
                End If
            End If
        Next

        Return CostTotal
    End Function

    ''' <summary>
    ''' Converts a yield quantity into the sales unit when a yield unit is given and UnitService
    ''' returns a non-zero conversion. For example, a yield of 2 with a conversion of 1000 gives
    ''' 2000. An empty unit, a null factor or a zero factor returns yieldQty unchanged, which keeps
    ''' the divisor used by GetBOMCost non-zero whenever yieldQty is.
    ''' </summary>
    Private Shared Function GetYieldQty(yieldUnit As String, salesUnit As String, yieldQty As Double) As Double
        Dim baseQty As Double = yieldQty
        If Not String.IsNullOrEmpty(yieldUnit) Then
            Dim unitConversion As Double? = UnitService.GetConversion(yieldUnit, salesUnit)
            If unitConversion.HasValue AndAlso unitConversion.Value <> 0 Then
                baseQty = yieldQty * unitConversion.Value
            End If
        End If

        Return baseQty
    End Function

    ''' <summary>
    ''' Appends one new row per list entry, copying the listed fields by column name. The target
    ''' table must already have each of these columns, otherwise the assignment throws.
    ''' </summary>
    Private Shared Sub AddNewRow(ByRef dt As DataTable, list As BusinessObjects.BomTreeViewList)
        For Each it In list
            Dim row As DataRow = dt.NewRow()
            With it
                row("UniqueID") = .UniqueID
                row("UniqueParentID") = .UniqueParentID
                row("ItemID") = .ItemID
                row("ItemCode") = .ItemCode
                row("ItemDesc") = .ItemDesc
                row("ItemType") = .ItemType
                row("ItemParentID") = .ItemParentID
                row("SalesUnit") = .SalesUnit
                row("SalesQuantity") = .SalesQuantity
                row("ItemLevel") = .ItemLevel
                row("ZoneID") = .ZoneID
                row("ServiceTypeID") = .ServiceTypeID
                row("Classification") = .Classification
                row("Cost") = .Cost
                row("Price") = .Price
                row("Zone") = .Zone
            End With
            dt.Rows.Add(row)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Drops both the recipe cache and the item topping-count cache. Each write method here that
    ''' calls it does so before touching the database.
    ''' </summary>
    Private Shared Sub ClearRecipeCache()
        ServiceCache.RemoveRecipeCache()
        ServiceCache.RemoveItemToppingCount()
    End Sub

End Class
