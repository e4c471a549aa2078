Imports System.Transactions
Imports System.Collections.Generic
Imports System.Web.Caching
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Services.DataService
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class IngredientsService

#Region " Delegates "

    ''' <summary>
    ''' Recipes and bills of materials share ListIngredientsWithCache through these delegates,
    ''' and the caller chooses which reader and which cache are used.
    ''' </summary>
    Public Delegate Function ListIngredientsDelegate(ByVal id As Int64, transaction As SqlTransaction) As IDataReader
    Public Delegate Function GetIngredientsCacheDelegate() As IDictionary(Of Int64, IngredientsCache)
    Public Delegate Sub InsertIngredientsCacheDelegate(ByVal value As IDictionary(Of Int64, IngredientsCache), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal extra As String)

#End Region

#Region " Shared Methods "

    ''' <summary>
    ''' List the ingredients for a recipe (SalesItemRecipe) or bill of materials (ItemBOM) for the specified ID.
    ''' </summary>
    ''' <param name="id">The ID to list ingredients for.</param>
    ''' <param name="listIngredients">The method to list both recipes and ingredients from.</param>
    ''' <param name="getIngredientsCache">The method to retrieve the cached ingredients list from.</param>
    ''' <param name="insertIngredientsCache">The method to update the cached ingredients list to.</param>
    ''' <returns>The enumerated ingredients list, if any.</returns>
    Public Shared Function ListIngredientsWithCache(ByVal id As Int64, ByVal entityID As Long, serviceTypeID As Integer, ByVal listIngredients As ListIngredientsDelegate, ByVal getIngredientsCache As GetIngredientsCacheDelegate, ByVal insertIngredientsCache As InsertIngredientsCacheDelegate, ByVal type As IIngredients.IngredientsType, Optional ByVal transaction As SqlTransaction = Nothing) As IEnumerable(Of IIngredients)
        Dim ingredients As IEnumerable(Of IIngredients) = Nothing
        Try

            ' Retrieve the ingredients from cache (if any).
            Dim ingredientsCache As IngredientsCache = Nothing
            Dim ingredientsCacheValue As IDictionary(Of Int64, IngredientsCache) = getIngredientsCache.Invoke()
            If ingredientsCacheValue Is Nothing Then

                ' Create a new cache object, and insert it into the cache provider.
                ingredientsCacheValue = New ThreadSafeDictionary(Of Int64, IngredientsCache)()
                ' A missing cache gets an empty dictionary with a one-hour absolute expiration
                ' and no sliding expiration. Entries are then added to that dictionary.
                insertIngredientsCache.Invoke(ingredientsCacheValue, Nothing, DateTime.UtcNow.AddHours(1), Cache.NoSlidingExpiration, "")
            End If
            ' On a hit the data source is not queried, and the DefaultOnly flag stored with
            ' the entry is reused.
            If Not ingredientsCacheValue.TryGetValue(id, ingredientsCache) Then

                ' Retrieve a data reader to use for listing the ingredients.
                Using dr As IDataReader = listIngredients.Invoke(id, transaction)

                    ' Create the ingredients list using the specified type.
                    Dim recipes As IEnumerable(Of IIngredients) = IngredientsListFactory.CreateIngredientsList(dr, type)
                    If (recipes IsNot Nothing) Then ingredientsCache = New IngredientsCache(True, recipes, type)

                    ' Iterate the ingredients and determine if default only recipes are being returned, in which case we do not have
                    ' to filter the recipe ingredients.
                    If ingredientsCache IsNot Nothing Then
                        For Each recipe In ingredientsCache.IngredientsList
                            ' FilterIngredients keeps every row with ServiceTypeId 9 and every
                            ' row with ZoneId Int32.MinValue, whatever service type or zones
                            ' are requested. A row with anything else means filtering can drop
                            ' rows, so DefaultOnly is set False. The flag is computed once,
                            ' when the entry is loaded.
                            If recipe.ServiceTypeId <> 9 OrElse recipe.ZoneId <> Int32.MinValue Then
                                ingredientsCache.DefaultOnly = False
                                Exit For
                            End If
                        Next
                    End If

                    ' Insert the ingredient cache into cache.
                    ingredientsCacheValue(id) = ingredientsCache
                End Using
            End If

            ' Filter the ingredients of the recipe.
            If ingredientsCache IsNot Nothing AndAlso ingredientsCache.DefaultOnly = False Then
                ' Zones are looked up on every call, but only when the entry needs filtering.
                Dim zones As List(Of Integer) = EntityZoneService.GetRecipeZonesForStore(entityID, transaction)
                ingredients = FilterIngredients(ingredientsCache, serviceTypeID, zones)
            ElseIf ingredientsCache IsNot Nothing Then
                ingredients = ingredientsCache.IngredientsList
            End If
        Catch e As Exception
            ' HandleException returns True when the policy asks for a rethrow. When it returns
            ' False, the error is swallowed and Nothing is returned.
            If (ExceptionPolicy.HandleException(e, "Service Policy")) Then Throw
        End Try
        Return ingredients
    End Function

    ''' <summary>
    ''' Update the specified recipes of the ServiceCache.
    ''' </summary>
    ''' <param name="recipes">The recipes to update the cache with.</param>
    Public Shared Sub UpdateSalesItemRecipesCache(ByVal recipes As IDictionary(Of Int64, IngredientsCache))
        ' Count <> Nothing compares against 0, the default Integer, so an empty dictionary
        ' leaves the cache untouched.
        If (recipes IsNot Nothing AndAlso recipes.Count <> Nothing) Then

            ' Retrieve the recipe cache of the service cache. It is possible none is currently set.
            Dim recipeCache As IDictionary(Of Int64, IngredientsCache) = ServiceCache.GetRecipeCache("")
            If recipeCache Is Nothing Then
                recipeCache = New ThreadSafeDictionary(Of Int64, IngredientsCache)
            End If

            ' Update the cache.
            For Each recipe As KeyValuePair(Of Int64, IngredientsCache) In recipes
                ' An entry with the same ID is replaced, and other cached IDs are kept.
                recipeCache(recipe.Key) = recipe.Value
            Next

            ' Insert back in the service cache.
            ServiceCache.InsertRecipeCache(recipeCache, Nothing, DateTime.UtcNow.AddHours(1), Cache.NoSlidingExpiration, "")
        End If
    End Sub

    ''' <summary>
    ''' Update the specified bill of materials of the ServiceCache.
    ''' </summary>
    ''' <param name="ingredients">The bill of materials to update the cache with.</param>
    Public Shared Sub UpdateBOMIngredientsCache(ByVal ingredients As IDictionary(Of Int64, IngredientsCache))
        If (ingredients IsNot Nothing AndAlso ingredients.Count <> Nothing) Then

            ' Retrieve the bill of materials cache of the service cache. It is possible none is currently set.
            Dim bomCache As IDictionary(Of Int64, IngredientsCache) = ServiceCache.GetBomCache("")
            If bomCache Is Nothing Then
                bomCache = New ThreadSafeDictionary(Of Int64, IngredientsCache)
            End If

            ' Update the cache.
            For Each bom As KeyValuePair(Of Int64, IngredientsCache) In ingredients
                bomCache(bom.Key) = bom.Value
            Next

            ' Insert back in the service cache.
            ServiceCache.InsertBomCache(bomCache, Nothing, DateTime.UtcNow.AddHours(1), Cache.NoSlidingExpiration, "")
        End If
    End Sub

    ''' <summary>
    ''' Filter the ingredients with the specified service type.
    ''' </summary>
    ''' <param name="ingredientsCache">The ingredients cache to filter the ingredients of.</param>
    ''' <param name="serviceTypeID">The service type to filter on.</param>
    ''' <returns>The filtered ingredients list or the full list if no service type was specified or if the default service type was specified.</returns>
    Private Shared Function FilterIngredients(ByVal ingredientsCache As IngredientsCache, ByVal serviceTypeID As Integer, ByVal zoneList As List(Of Integer)) As IEnumerable(Of IIngredients)
        ' Example: serviceTypeID 3 with zones {5, 7} keeps rows with ServiceTypeId 9 or 3
        ' whose ZoneId is Int32.MinValue, 5 or 7. For recipes this Where is returned
        ' unevaluated, so it runs again on each enumeration.
        Dim result As IEnumerable(Of IIngredients) = ingredientsCache.IngredientsList.Where(Function(x) (x.ServiceTypeId = 9 OrElse x.ServiceTypeId = serviceTypeID) AndAlso (x.ZoneId = Int32.MinValue OrElse zoneList.Contains(x.ZoneId)))
        ' Only bills of materials are pruned. Dropping a parent by service type or zone also
        ' drops everything below it.
        If ingredientsCache.IngredientsCacheType = IIngredients.IngredientsType.BOM Then RemoveOrphansFromBOM(result)
        Return result
    End Function

    'Removes orphaned children from a given BOM.
    Private Shared Sub RemoveOrphansFromBOM(ByRef result As IEnumerable(Of IIngredients))
        Dim itemsToRemove As New List(Of ItemBOM)
        Dim finalResult As New List(Of IIngredients)(result)
        DetermineItemsToRemove(result, itemsToRemove)
        For Each item In itemsToRemove
            finalResult.Remove(item)
        Next
        result = finalResult
    End Sub

    'Determines orphaned children from the BOM List.
    Private Shared Sub DetermineItemsToRemove(ByVal result As IEnumerable(Of IIngredients), ByVal itemsToRemove As List(Of ItemBOM))
        ' Every item is cast to ItemBOM, so this works only on BOM lists, which is the only
        ' case FilterIngredients sends here.
        Dim ingredientsOnList As IEnumerable(Of Integer) = result.Select(Function(x) CType(x, ItemBOM).ItemBOMID)
        Dim unparentedChildren As New List(Of Integer)(itemsToRemove.Select(Function(x) CType(x, ItemBOM).ItemBOMID).ToList())
        Dim newParentAdded As Boolean = False
        For Each item As ItemBOM In result
            ' An item is orphaned when its parent is not in the filtered list or has already
            ' been marked for removal.
            If (Not ingredientsOnList.Contains(item.ParentItemBOMID) OrElse unparentedChildren.Contains(item.ParentItemBOMID)) Then
                ' Skipping items already marked means each pass adds only new items, so there
                ' are at most one pass per item plus one.
                If (Not itemsToRemove.Contains(item)) Then
                    itemsToRemove.Add(item)
                    unparentedChildren.Add(item.ItemBOMID)
                    newParentAdded = True ' If no parent has been added to the remove list, we've determined all orphans.
                End If
            End If
        Next
        ' Passes repeat until one adds nothing, and how many are needed depends on list order.
        ' Take C under B under A, with A's parent filtered out, listed as C, B, A. Pass one
        ' marks A, pass two B, pass three C, and pass four ends the recursion.
        If (newParentAdded) Then DetermineItemsToRemove(result, itemsToRemove)
    End Sub

#End Region
End Class
