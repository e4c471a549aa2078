' Looks up stocktake groups and stocktake sort orders through the data layer, in two styles. The
' DataSet methods pass the query result through ServicesUtility.DataSetValid and return Nothing
' when it fails. The reader methods build StockTakeGroup business objects.
' CheckStocktakeGroupExists chains through GetByStocktakeGroup and ListByStocktakeGroup to
' GetFirstRow. Every call is wrapped in the "Service Policy" exception handler, so a failure it
' does not rethrow falls through to Nothing or -1.
Imports RENVATEC.Utilities
Imports Brinofen.Data
Imports System.Data
Imports System.Data.SqlClient
Imports Brinofen.Common
Imports Brinofen.BusinessObjects.Inventory.StockCount
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


Public Class StocktakeGroupService

    Public Shared Function CheckStocktakeGroupExists(ByVal stocktakeGroup As String) As Boolean
        ' True only when at least one row matches; a valid but empty DataSet gives False because
        ' GetFirstRow returns Nothing for it.
        Return GetByStocktakeGroup(stocktakeGroup) IsNot Nothing
    End Function

    Public Shared Function GetByStocktakeGroup(ByVal stocktakeGroup As String) As DataRow
        ' GetFirstRow checks for Nothing itself, so a failed or invalid list yields Nothing here
        ' rather than an exception.
        Return ServicesUtility.GetFirstRow(ListByStocktakeGroup(stocktakeGroup))
    End Function

    Public Shared Function ListByStocktakeGroup(ByVal stocktakeGroup As String) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = StocktakeGroupData.qryRENVATECStocktakeGroup_ListByStocktakeGroup(stocktakeGroup, "tbStocktakeGroup", Nothing, Nothing, 0, False)
        Catch ex As Exception
            ' When the policy does not ask for a rethrow, ds stays Nothing and the DataSetValid
            ' check below turns that into a Nothing return.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' A table with zero rows still passes DataSetValid and is returned, so callers must test
        ' for rows themselves.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function ListAll() As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = StocktakeGroupData.qryRENVATECStocktakeGroup_ListAll("tbStocktakeGroup", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function ListAllGroups() As StockTakeGroupList
        Dim stGroupList As StockTakeGroupList = Nothing
        Try
            ' The reader is disposed as soon as the StockTakeGroupList constructor returns, so the
            ' list cannot read from it afterwards.
            Using dataReader = StocktakeGroupData.qryRENVATECStocktakeGroup_ListAll_Reader(Nothing)
                stGroupList = New StockTakeGroupList(dataReader, True)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return stGroupList
    End Function

    Public Shared Function GetStocktakeGroupByStocktakeGroup(ByVal stocktakeGroup As String) As StockTakeGroup
        Dim stGroup As StockTakeGroup = Nothing
        Try
            Using dataReader = StocktakeGroupData.qryRENVATECStocktakeGroup_ListByStocktakeGroup_Reader(stocktakeGroup, Nothing)
                ' Only the first matching record is used; with no match stGroup stays Nothing.
                If dataReader.Read() Then
                    stGroup = New StockTakeGroup(dataReader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return stGroup
    End Function

    Public Shared Function UpdateStockTakeSortOrder(ByVal entityID As Long, ByVal itemID As Long, ByVal sortOrder As Integer) As Integer
        ' -1 remains the result when the update throws and the policy swallows the exception.
        Dim SortOrderUpdated As Integer = -1
        Try
            SortOrderUpdated = Global.Brinofen.Data.Core.Administration.ItemClassRepository.qryRENVATECEntityItem_UpdateStockTakeSortOrder(entityID, itemID, sortOrder)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return SortOrderUpdated

    End Function

    Public Shared Function ListStocktakeSortOrderByEntityIDStockTakeGroupID(ByVal entityID As Long, ByVal stocktakeGroupID As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Global.Brinofen.Data.Core.Administration.ItemClassRepository.qryRENVATECEntityItem_ListStocktakeSortOrderByEntityIDStockTakeGroupID(entityID, stocktakeGroupID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Unlike ListAll, this calls ItemClassRepository with no table-name or paging arguments, but
    ''' keeps the same Nothing-on-invalid rule.
    ''' </summary>
    Public Shared Function ListAllStocktakeGroup() As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Global.Brinofen.Data.Core.Administration.ItemClassRepository.qryRENVATECStocktakeGroup_ListAll()
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

End Class
