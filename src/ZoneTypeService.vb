' Reads zone types, and writes zone types, zones and entity-zone links derived from
' characteristics, all through static ZoneData calls. Each data call sits inside the "Service
' Policy" exception policy, which either rethrows the error or swallows it and leaves the method's
' starting result. Every write then calls ClearZoneTypeDependancyCache, so the caches are cleared
' after a swallowed failure too, but not when the exception is rethrown.
' GetZoneTypesToDisplayFromCustomisation builds on GetAllZoneTypesSortByIDs and filters its result
' by a customisation bit mask.
#Region "Imports"

Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects.BaseSystem.Characteristics
Imports Brinofen.Services.BaseSystem.Characteristics
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Common

#End Region

Public Class ZoneTypeService

#Region "Constants"

    ''' <summary>
    ''' Public zone type description values; no code in this class reads them.
    ''' </summary>
    Public Const ChecklistZoneTypeDesc As String = "Checklist"
    Public Const OrderingZoneTypeDesc As String = "Ordering"
    Public Const OrderingTypeZoneTypeDesc As String = "Ordering Type"
    Public Const LabourZoneTypeDesc As String = "Labour"
    Public Const RecipeZoneTypeDesc As String = "Recipe"
    Public Const SalesPricingZoneTypeDesc As String = "Sales Pricing Area"
    Public Const AreaManagerZoneTypeDesc As String = "Area Manager"

#End Region

#Region "Public Methods"

    Public Shared Function SelectAll() As DataSet

        Dim ds As DataSet = Nothing
        Try
            ds = ZoneData.qryRENVATECZoneType_SelectAll()
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' A DataSet that ServicesUtility.DataSetValid rejects is turned into Nothing, so callers
        ' test for Nothing rather than inspecting the tables.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function
    Public Shared Function ZoneType_SelectAll() As BusinessObjects.ZoneTypeList

        Dim list As BusinessObjects.ZoneTypeList = Nothing
        Try
            ' The list is built while the reader is still open; it comes back Nothing only when an
            ' exception was swallowed.
            Using reader As IDataReader = ZoneData.qryRENVATECZoneType_SelectAll_Reader
                list = New BusinessObjects.ZoneTypeList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return list

    End Function

    ''' <summary>
    ''' Pass transaction to read inside a caller's open SqlTransaction. Only the first matching row
    ''' is used, and no match gives Nothing.
    ''' </summary>
    Public Shared Function GetZoneTypeByZoneTypeID(ByVal zoneTypeId As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.ZoneType

        Dim zoneType As BusinessObjects.ZoneType = Nothing
        Try
            Using reader As IDataReader = ZoneData.qryRENVATECZoneType_GetByZoneTypeID_Reader(zoneTypeId, transaction)
                If reader.Read Then
                    zoneType = New BusinessObjects.ZoneType(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return zoneType

    End Function
    Public Shared Function GetZoneTypeByZoneType(ByVal zoneType As String) As BusinessObjects.ZoneType

        Dim zoneTypeObj As BusinessObjects.ZoneType = Nothing
        Try
            Using reader As IDataReader = ZoneData.qryRENVATECZoneType_GetByZoneType_Reader(zoneType)
                If reader.Read Then
                    zoneTypeObj = New BusinessObjects.ZoneType(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return zoneTypeObj

    End Function
    Public Shared Function GetAllZoneTypesSortByIDs() As BusinessObjects.ZoneTypeList

        Dim list As BusinessObjects.ZoneTypeList = Nothing
        Try
            Using reader As IDataReader = ZoneData.qryRENVATECZoneType_GetAllOrderByID_Reader
                list = New BusinessObjects.ZoneTypeList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return list

    End Function
    Public Shared Function GetZoneTypesToDisplayFromCustomisation() As BusinessObjects.ZoneTypeList

        Dim refinedAuditList As New BusinessObjects.ZoneTypeList
        ' The ID order matters, because each item's position in this list is the bit index tested
        ' against the customisation value below.
        Dim list As BusinessObjects.ZoneTypeList = GetAllZoneTypesSortByIDs()

        ' A missing or empty list returns a new empty list rather than Nothing and skips the
        ' customisation lookup.
        If list Is Nothing OrElse list.Count = 0 Then
            Return refinedAuditList
        End If

        'extract item ids if to be displayed

        Dim customisation As Long = CustomisationService.GetCustomisation(Brinofen.BusinessObjects.MxCustomisation.CustomisationFunction.ZoneTypesToUse, 0)
        'for each zone type check if needs to be included
        For Index = 0 To list.Count - 1
            ' Index is the item's zero-based position in ID order, so with three zone types,
            ' indexes 0, 1 and 2 are tested. If zone type IDs are added or reordered, a stored
            ' customisation value selects different types.
            If RENVATEC.Utilities.General.GetBit(customisation, Index) Then
                refinedAuditList.Add(list(Index))
            End If
        Next

        'ReOrder List
        refinedAuditList.Sort(AddressOf Brinofen.Services.ZoneTypeService.CompareZoneTypesByName)

        Return refinedAuditList

    End Function
    Public Shared Function CheckExist_AutoZoneType(ByVal zoneType As String) As Boolean

        Dim exists As Boolean = False
        Try
            ' Exists means the scalar count is above zero; a swallowed failure reports False.
            exists = ZoneData.qryRENVATEC_CheckExist_AutoZoneType_Scalar(zoneType) > 0
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return exists

    End Function

    Public Shared Function CreateZoneTypeByCharacteristic(ByVal characteristicId As Integer, ByVal zoneType As String) As Integer

        Dim result As Integer = -1
        Try
            ' result is passed to the create call rather than assigned from its return, so any
            ' value other than -1 must come back through that argument.
            ZoneData.qryRENVATEC_Create_ZoneType(characteristicId, zoneType, result)
            ' After the type is created, each entity that already holds this characteristic gets
            ' an auto zone for its characteristic value, so existing entities are placed without a
            ' separate call.
            Dim entityCharList As EntityCharacteristicList = CharacteristicService.GetEntityCharacteristicsByCharacteristicId(characteristicId)

            If entityCharList IsNot Nothing Then
                For Each entityCharacteristic As EntityCharacteristic In entityCharList
                    ZoneData.qryRENVATECEntityZone_InsertAutoZone(entityCharacteristic.EntityID, entityCharacteristic.CharacteristicValueID)
                Next
            End If


        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ClearZoneTypeDependancyCache()

        Return result

    End Function
    Public Shared Function UpdateZoneTypeByCharacteristic(ByVal characteristicId As Integer, ByVal zoneType As String) As Integer

        Dim result As Integer = -1
        Try
            ' Returns whatever the update call returns, or -1 when a failure is swallowed.
            result = ZoneData.qryRENVATEC_Update_ZoneType(characteristicId, zoneType)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ClearZoneTypeDependancyCache()

        Return result

    End Function

    Public Shared Function DeleteZoneTypeByCharacteristic(ByVal characteristicId As Integer) As Integer

        Dim result As Integer = -1
        Try
            result = ZoneData.qryRENVATEC_Delete_ZoneType(characteristicId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ClearZoneTypeDependancyCache()

        Return result

    End Function

    Public Shared Function CreateZoneByCharacteristicValue(ByVal zoneType As String, ByVal zone As String, ByVal characteristicValueId As Integer) As Integer

        Dim result As Integer = -1
        Try
            result = ZoneData.qryRENVATEC_Create_Zone(zoneType, zone, characteristicValueId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ClearZoneTypeDependancyCache()

        Return result

    End Function

    ''' <summary>
    ''' The argument order differs from CreateZoneByCharacteristicValue: zone comes before zoneType
    ''' here.
    ''' </summary>
    Public Shared Function DeleteZoneByCharacteristicValue(ByVal zone As String, ByVal zoneType As String) As Integer

        Dim result As Integer = -1
        Try
            result = ZoneData.qryRENVATEC_Delete_ZoneByValue(zone, zoneType)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ClearZoneTypeDependancyCache()

        Return result

    End Function

    ''' <summary>
    ''' Uses String.CompareTo, which is culture-sensitive; this throws if X's ZoneType is Nothing.
    ''' </summary>
    Public Shared Function CompareZoneTypesByName(ByVal X As BusinessObjects.ZoneType, ByVal Y As BusinessObjects.ZoneType) As Integer
        'sort comparison
        Return X.ZoneType.CompareTo(Y.ZoneType)
    End Function

    ''' <summary>
    ''' Inserts one auto zone per characteristic value. The returned value comes from the last
    ''' insert only, and an empty list returns 0.
    ''' </summary>
    Public Shared Function CreateEntityZoneByCharacteristicValue(ByVal entityId As Int64, ByVal characteristicValueIds As Generic.List(Of Integer)) As Integer

        Dim result As Integer = 0
        Try
            For Each characteristicValueId As Integer In characteristicValueIds
                result = ZoneData.qryRENVATECEntityZone_InsertAutoZone(entityId, characteristicValueId)
            Next
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ClearZoneTypeDependancyCache()

        Return result

    End Function

    Public Shared Function DeleteEntityZoneByCharacteristicValue(ByVal entityId As Int64) As Integer

        Dim result As Integer = -1
        Try
            ' Removes the entity's auto zones in a single call, whereas
            ' CreateEntityZoneByCharacteristicValue adds them back one value at a time.
            result = ZoneData.qryRENVATECEntityZone_DeleteAutoZone(entityId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ClearZoneTypeDependancyCache()

        Return result

    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Clears the cached entity zones and calls ServiceCache.RemoveEntity, so later reads do not
    ''' see zone data from before the write. Every write method in this class calls it after its
    ''' data call.
    ''' </summary>
    Private Shared Sub ClearZoneTypeDependancyCache()
        EntityZoneService.ClearEntityZoneCache()
        ServiceCache.RemoveEntity(String.Empty)
    End Sub

#End Region

End Class
