' Wraps the SalesItemComboData data-layer calls for sales item combos in shared methods. Each
' method routes failures through the Enterprise Library "Service Policy" exception policy. Every
' method that changes combo rows first calls ServiceCache.RemoveComboCache, while
' ListIngredientsWithCache hands the combo cache getter and inserter to IngredientsService. Reads
' come back either as SalesItemComboList objects built from data readers, or as DataSets returned
' only when ServicesUtility.DataSetValid accepts them. When the policy does not ask for a rethrow,
' the error is swallowed and callers get the initial value: -1, Nothing or False.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections
Imports Brinofen.Data
Imports Brinofen.Core.Services
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports Brinofen.Core.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class SalesItemComboService

#Region " Reader "
    ''' <summary>
    ''' Builds a SalesItemComboList from the zone and service-type reader. The list is constructed
    ''' inside the Using block, so it consumes the rows before the reader is disposed. Returns
    ''' Nothing if the policy swallows an error.
    ''' </summary>
    Public Shared Function ListZonesServiceTypes_Reader(ByVal id As Long, ByVal entityID As Long, ByVal serviceTypeID As Integer, _
                        Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As SalesItemComboList
        Dim box As SalesItemComboList = Nothing
        Try
            Using reader As IDataReader = Data.SalesItemComboData.qryMMSSalesItemCombo_ListZonesServiceTypes_Reader(id, entityID, serviceTypeID, transaction)
                box = New SalesItemComboList(reader)
            End Using
        Catch exception As Exception
            ' HandleException returns True when the policy wants the exception rethrown, and the
            ' bare Throw keeps the original stack trace. On False, execution falls through and the
            ' method returns whatever the variable already holds.
            If ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        Return box
    End Function
#End Region

    ''' <summary>
    ''' Delegates to the shared ingredient service, passing the combo reader query and the combo
    ''' cache get and insert delegates. The caching logic runs there, and this method only supplies
    ''' the combo ingredient type and the optional transaction.
    ''' </summary>
    Public Shared Function ListIngredientsWithCache(ByVal id As Long, ByVal entityID As Long, ByVal serviceTypeID As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As IEnumerable(Of IIngredients)
        Return IngredientsService.ListIngredientsWithCache(id, entityID, serviceTypeID, AddressOf Data.SalesItemComboData.qryMMSSalesItemCombo_ListIngredients_Reader, AddressOf ServiceCache.GetComboCache, AddressOf ServiceCache.InsertComboCache, IIngredients.IngredientsType.SalesItemCombos, transaction)
    End Function

    Public Shared Function CopyComboFromAnotherSalesItem(ByVal copyFromComboID As Long, ByVal copyToComboID As Long) As Integer
        ' -1 is the result reported when the policy swallows an error. Otherwise the data layer's
        ' return value is passed straight back.
        Dim result As Integer = -1
        ' The cache is cleared before the copy runs and outside the Try. It is emptied even if the
        ' copy then fails, and an error from the cache call itself is not passed to the exception
        ' policy.
        ServiceCache.RemoveComboCache()
        Try
            result = SalesItemComboData.qryMMSSalesItemCombo_CopyCombo(copyFromComboID, copyToComboID, Nothing)
        Catch exception As Exception
            If ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function ComboInsert(ByVal comboItemID As Long, ByVal salesItemID As Long, ByVal salesUnitAmount As Double, _
                         ByVal zoneID As Integer, ByVal serviceTypeID As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        ServiceCache.RemoveComboCache()
        Try
            ' The caller's transaction is passed through so the insert can join a larger unit of
            ' work. The cache is already cleared at this point, before any commit or rollback
            ' happens.
            result = SalesItemComboData.qryMMSSalesitemCombo_Insert(comboItemID, salesItemID, salesUnitAmount, zoneID, serviceTypeID, transaction)
        Catch exception As Exception
            If ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function ComboDelete(ByVal id As Long) As Integer
        Dim result As Integer = -1
        ServiceCache.RemoveComboCache()
        Try
            result = SalesItemComboData.qryMMSSalesItemCombo_Delete(id)
        Catch exception As Exception
            If ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function ComboDeleteAllForSalesItem(ByVal id As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        ServiceCache.RemoveComboCache()
        Try
            ' Passes the optional transaction through, like ComboInsert; the cache clear above has
            ' already happened regardless of how that transaction ends.
            result = SalesItemComboData.qryMMSSalesItemCombo_DeleteAllForSalesItem(id, transaction)
        Catch exception As Exception
            If ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function ComboDeleteByComboItemIDAndSalesItemID( _
            ByVal comboItemID As Long, _
            ByVal salesItemID As Long, _
            ByVal serviceTypeId As MxEnums.PosServiceType, _
            ByVal zoneID As Integer) As Integer
        Dim result As Integer = -1
        ServiceCache.RemoveComboCache()
        Try
            result = SalesItemComboData.qryMMSSalesItemCombo_DeleteByComboItemIDAndSalesItemID(comboItemID, salesItemID, serviceTypeId, zoneID)
        Catch exception As Exception
            If ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function ComboUpdateByComboItemIDAndSalesItemID( _
            ByVal comboItemID As Long, _
            ByVal saleSItemID As Long, _
            ByVal salesUnitAmount As Double, _
            ByVal zoneId As Integer, _
            ByVal serviceTypeID As MxEnums.PosServiceType, _
     ByVal oldServiceTypeID As MxEnums.PosServiceType, _
     ByVal oldZoneID As Integer) As Integer
        Dim result As Integer = -1
        ServiceCache.RemoveComboCache()
        Try
            ' Both the new zone and service type (zoneId, serviceTypeID) and the old ones
            ' (oldZoneID, oldServiceTypeID) go to the data layer, alongside the combo item and
            ' sales item ids.
            result = SalesItemComboData.qryMMSSalesItemCombo_UpdateByComboItemIDAndSalesItemID(comboItemID, saleSItemID, salesUnitAmount, zoneId, serviceTypeID, oldServiceTypeID, oldZoneID)
        Catch exception As Exception
            If ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function SelectByComboItemIDAndSalesItemID( _
            ByVal comboItemID As Long, ByVal salesItemID As Long, ByVal serviceTypeId As MxEnums.PosServiceType, ByVal zoneID As Integer) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = SalesItemComboData.qryMMSSalesItemCombo_SelectByComboItemIDAndSalesItemID(comboItemID, salesItemID, serviceTypeId, zoneID)
        Catch exception As Exception
            If ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        ' Any DataSet that DataSetValid rejects is reported as Nothing. A swallowed error leaves
        ' ds as Nothing, so that case also ends in Nothing whatever the check returns.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function

    Public Shared Function UpdateCostByComboID(ByVal comboItemID As Long) As Integer

        Dim result As Integer = -1
        ' Cost updates clear the combo cache in the same way as the other write methods.
        ServiceCache.RemoveComboCache()
        Try
            result = SalesItemComboData.qryMMSSalesItemCombo_UpdateCostByComboID(comboItemID)
        Catch exception As Exception
            If ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        Return result

    End Function

    Public Shared Function ListBySalesItemIDZoneIDServiceTypeID(ByVal comboItemID As Long, ByVal zoneID As Integer, ByVal serviceTypeID As Integer) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = SalesItemComboData.qryMMSSalesItemCombo_ListBySalesItemIDZoneIDServiceTypeID(comboItemID, zoneID, serviceTypeID)
        Catch exception As Exception
            If ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing

    End Function

    Public Shared Function ListZonesServiceTypes(ByVal comboItemID As Long, ByVal entityID As Long, ByVal serviceTypeID As Integer) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = SalesItemComboData.qryMMSSalesItemCombo_ListZonesServiceTypes(comboItemID, entityID, serviceTypeID)
        Catch exception As Exception
            If ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function

    Public Shared Function ListBySalesItemID(ByVal salesItemID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ' The two skipped arguments leave the data method's own optional defaults in place.
            ' Only the sales item id and the transaction are supplied.
            ds = SalesItemComboData.qryMMSSalesItemCombo_ListBySalesItemID(salesItemID, , , transaction)
        Catch exception As Exception
            If ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing
    End Function

    Public Shared Function CheckExists(ByVal comboItemID As Long, ByVal salesItemID As Long, ByVal serviceTypeID As Integer, ByVal zoneID As Integer) As Boolean
        Dim count As Integer
        Try
            count = SalesItemComboData.qryMMSSalesItemCombo_CheckExists_Scalar(comboItemID, salesItemID, serviceTypeID, zoneID)
        Catch exception As Exception
            If ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        ' Any positive count from the scalar query counts as existing, so 1 or 3 both give True.
        ' If the policy swallows an error, count keeps its default of 0 and the result is False.
        Return count > 0
    End Function

    Public Shared Function ListByComboItemID(ByVal id As Long) As Brinofen.BusinessObjects.SalesItemComboList
        Dim box As Brinofen.BusinessObjects.SalesItemComboList = Nothing
        Try
            ' Uses the same reader-to-list pattern as ListZonesServiceTypes_Reader, keyed only by
            ' the combo item id and with no transaction.
            Using reader As IDataReader = Brinofen.Data.SalesItemComboData.qryMMSSalesItemCombo_ListByComboItemID_Reader(id)
                box = New Brinofen.BusinessObjects.SalesItemComboList(reader)
            End Using
        Catch exception As Exception
            If ExceptionPolicy.HandleException(exception, "Service Policy") Then
                Throw
            End If
        End Try
        Return box
    End Function

End Class
