' Provides sales item, sales item group and entity item lookups by passing each call straight to
' ManageRecipesData and returning its DataSet. Every method has the same shape: a single data call
' in a try/catch that consults the "Service Policy", returning Nothing when a failure is
' swallowed. No reader is opened here, so nothing needs disposing in this class.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data.Core.Inventory
Imports System.Data
Imports Brinofen.Data


Public Class ManageRecipesServices

    Public Shared Function SalesItem_SelectBySalesItem(ByVal entityId As Long, ByVal salesItemID As Long) As DataSet
        Dim results As DataSet = Nothing
        Try
            ' Both IDs are Long and positional, so swapping entityId and salesItemID would still
            ' compile and would query the wrong values.
            results = ManageRecipesData.qryMMSSalesItem_SelectBySalesItem(entityId, salesItemID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function SalesItem_SelectByInventoryItem(ByVal entityId As Long, ByVal itemID As Long) As DataSet
        Dim results As DataSet = Nothing
        Try
            results = ManageRecipesData.qryMMSSalesItem_SelectByInventoryItem(entityId, itemID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function


    Public Shared Function SalesItemGroup_ListAll() As DataSet
        Dim results As DataSet = Nothing
        Try
            results = ManageRecipesData.qryMMSSalesItemGroup_ListAll()
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    ''' <summary>
    ''' iD comes first here, while EntityItem_ListByGroupForDDL below takes entityID first. Callers
    ''' must follow each method's own order, because both parameters are Long.
    ''' </summary>
    Public Shared Function SalesItem_ListByGroupByEntityForDDL(ByVal iD As Long, ByVal entityID As Long) As DataSet
        Dim results As DataSet = Nothing
        Try
            results = ManageRecipesData.qryMMSSalesItem_ListByGroupByEntityForDDL(iD, entityID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function EntityItem_ListByGroupForDDL(ByVal entityID As Long, ByVal groupID As Long) As DataSet
        Dim results As DataSet = Nothing
        Try
            results = ManageRecipesData.qryMMSEntityItem_ListByGroupForDDL(entityID, groupID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function EntitySalesItem_ListByGroupSearch(ByVal entityID As Long, ByVal groupID As Long, ByVal itemCode As String) As DataSet
        Dim results As DataSet = Nothing
        Try
            ' itemCode is forwarded as given, with no trimming or Nothing check, so how empty or
            ' partial codes match is decided by the data layer.
            results = ManageRecipesData.qryMMSEntitySalesItem_ListByGroupSearch(entityID, groupID, itemCode)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

    Public Shared Function EntitySalesItem_ListBySearch(ByVal entityID As Long, ByVal itemCode As String) As DataSet
        Dim results As DataSet = Nothing
        Try
            ' The only difference from the grouped search is the absent groupID, so results are
            ' limited by entity and itemCode alone.
            results = ManageRecipesData.qryMMSEntitySalesItem_ListBySearch(entityID, itemCode)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try
        Return results
    End Function

End Class
