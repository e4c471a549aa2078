' Serves item groups from the data layer, wrapping each ItemGroupData or repository call in one
' pattern. The call runs inside Try, and any exception goes to the Enterprise Library "Service
' Policy", which decides whether it is rethrown. When the policy swallows the error, the method
' falls through to its default result: Nothing for lookups and lists, -1 for writes.
' DataSet-returning methods also pass the result through ServicesUtility.DataSetValid and return
' Nothing when it fails. Reader-based methods build ItemGroup or ItemGroupList objects while the
' reader is open and dispose it on exit. The lookups layer on one another: CheckItemGroupExists
' calls GetByItemGroup, which takes the first row of ListByItemGroup.
Imports Brinofen.Services.Interfaces
Imports Brinofen.Data
Imports Brinofen.BusinessObjects

''' <summary>
''' All members are Shared and no fields are kept, so the class is used without an instance.
''' </summary>
Public Class ItemGroupService
    Public Shared Function CheckItemGroupExists(itemGroup As String) As Boolean
        ' Existence is reduced to whether GetByItemGroup returned a row instead of Nothing.
        Return GetByItemGroup(itemGroup) IsNot Nothing
    End Function

    Public Shared Function GetByItemGroup(itemGroup As String) As DataRow
        Return ServicesUtility.GetFirstRow(ListByItemGroup(itemGroup))
    End Function

    Public Shared Function ListByItemGroup(itemGroup As String) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemGroupData.qryRENVATECItemGroup_ListByItemGroup(itemGroup, "tbItemGroup", Nothing)
        Catch ex As Exception
            ' HandleException applies the named policy and returns True when the policy calls for
            ' a rethrow. The bare Throw then keeps the original stack trace. Otherwise ds stays
            ' Nothing and execution continues to the validity check.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Only a DataSet that DataSetValid accepts is handed out. Any other result, including the
        ' Nothing left by a swallowed exception, comes back as Nothing, so callers test for
        ' Nothing rather than inspecting tables.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetItemGroupBOM() As ItemGroupList
        Dim retVal As ItemGroupList = Nothing
        Try
            ' The reader is disposed when the Using block ends, so any rows ItemGroupList needs
            ' must be read inside its constructor.
            Using rdr As IDataReader = ItemGroupData.qryRENVATECItemGroup_BOMListAll_Reader
                retVal = New ItemGroupList(rdr)
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' The update-method string reaches the query unchanged. GetItemGroupBOM_Production is the
    ''' shorthand for the value "Production".
    ''' </summary>
    Public Shared Function GetItemGroupBOM_ByUpdateMethod(inventoryUpdateMethod As String) As ItemGroupList
        Dim retVal As ItemGroupList = Nothing
        Try
            Using oReader As IDataReader = ItemGroupData.qryRENVATECItemGroup_BOMListByUpdateMethod_Reader(inventoryUpdateMethod)
                retVal = New ItemGroupList(oReader)
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retVal
    End Function

    Public Shared Function GetItemGroupBOM_Production() As ItemGroupList
        Return GetItemGroupBOM_ByUpdateMethod("Production")
    End Function

    ''' <summary>
    ''' Both entity IDs are passed in the order given, with table name table0, and the result goes
    ''' through the same DataSetValid rule as ListByItemGroup.
    ''' </summary>
    Public Shared Function ListAvailableAcrossEntities(fromEntityID As Long, toEntityID As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemGroupData.qryRENVATECItemGroup_ListAvailableAcrossEntities(fromEntityID, toEntityID, "table0", Nothing)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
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
    ''' The ItemGroupList built from the reader is returned through the List(Of ItemGroup) return
    ''' type. A swallowed error leaves it Nothing.
    ''' </summary>
    Public Shared Function ListAvailableWasteForEntity(entityID As Long) As List(Of ItemGroup)
        Dim retVal As ItemGroupList = Nothing
        Try
            Using rdr As IDataReader = ItemGroupData.qryRENVATECItemGroup_ListAvailableWasteForEntity_Reader(entityID)
                retVal = New ItemGroupList(rdr)
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retVal
    End Function

    Public Shared Function ListAllItemGroups() As ItemGroupList
        Dim retVal As ItemGroupList = Nothing
        Try
            Using rdr As IDataReader = ItemGroupData.qryRENVATECItemGroup_ListAll_Reader
                retVal = New ItemGroupList(rdr)
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retVal
    End Function
    Public Shared Function ListAllItemGroups_DataSet() As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemGroupData.qryRENVATECItemGroup_ListAll("tbItemGroup", Nothing)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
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
    ''' Reads through Data.Core.Administration.ItemGroupRepository instead of ItemGroupData, then
    ''' applies the usual DataSetValid check.
    ''' </summary>
    Public Shared Function ListForMultiSelector(params() As Object) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Data.Core.Administration.ItemGroupRepository.ItemGroup_ListForMultiSelector()
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetItemGroupById(itemGroupId As Long) As ItemGroup
        Dim oItemGroup As ItemGroup = Nothing
        Try
            Using reader As IDataReader = ItemGroupData.qryRENVATECItemGroup_GetByID_Reader(itemGroupId)
                ' Only the first row is read. With no rows the method returns Nothing, and any
                ' extra rows are left unread when the reader is disposed.
                If reader.Read = True Then
                    oItemGroup = New ItemGroup(reader)
                End If

            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return oItemGroup
    End Function

    Public Shared Function GetItemGroupByItemGroup(itemGroup As String) As ItemGroup
        Dim oItemGroup As ItemGroup = Nothing
        Try
            Using reader As IDataReader = ItemGroupData.qryRENVATECItemGroup_GetByGroup_Reader(itemGroup)
                ' Same single-row rule as GetItemGroupById, keyed on the group name instead of the
                ' ID.
                If reader.Read = True Then
                    oItemGroup = New ItemGroup(reader)
                End If
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return oItemGroup
    End Function

    Public Shared Function Update(group As ItemGroup) As Integer
        ' -1 stays as the result if the policy swallows an exception; otherwise the data layer's
        ' return value is passed back.
        Dim retVal As Integer = -1
        Try
            With group
                ' The arguments go in the order ID, group, description, whereas Insert passes
                ' ItemGroupID last. Keep each order as it is when editing either call.
                retVal = ItemGroupData.qryRENVATECItemGroup_Update(.ItemGroupID, .ItemGroup, .Description)
            End With
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retVal
    End Function

    Public Shared Function Insert(group As ItemGroup) As Integer
        Dim retVal As Integer = -1
        Try
            With group
                retVal = ItemGroupData.qryRENVATECItemGroup_Insert(.ItemGroup, .Description, .ItemGroupID)
            End With
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Queries through ItemClassRepository rather than ItemGroupData, passing id and group as
    ''' given. The Find methods below share this shape and the DataSetValid filter.
    ''' </summary>
    Public Shared Function FindItemInItemGroup(id As Long, group As String) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Data.Core.Administration.ItemClassRepository.qryRENVATECItemGroup_FindItem(id, group)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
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
    ''' Takes only the group name, no item ID, and uses the item-group variant of FindItemAny.
    ''' </summary>
    Public Shared Function FindItemAnyInItemGroup(group As String) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Data.Core.Administration.ItemClassRepository.ItemGroup_FindItemAny(group)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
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
    ''' Same as FindItemAnyInItemGroup, but queries item subgroups.
    ''' </summary>
    Public Shared Function FindItemAnyInItemSubGroup(group As String) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Data.Core.Administration.ItemClassRepository.ItemSubGroup_FindItemAny(group)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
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
    ''' Same as FindItemAnyInItemGroup, but queries item royalty groups.
    ''' </summary>
    Public Shared Function FindItemAnyInItemRoyaltyGroup(group As String) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Data.Core.Administration.ItemClassRepository.ItemRoyaltyGroup_FindItemAny(group)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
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
    ''' Subgroup counterpart of FindItemInItemGroup, taking both id and group.
    ''' </summary>
    Public Shared Function FindItemInItemSubGroup(id As Long, group As String) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Data.Core.Administration.ItemClassRepository.qryRENVATECItemSubGroup_FindItem(id, group)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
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
    ''' Uses the ListAll_Exclude query with table name table0, and the result follows the same
    ''' DataSetValid rule.
    ''' </summary>
    Public Shared Function ListAllExclude() As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemGroupData.qryRENVATECItemGroup_ListAll_Exclude("table0", Nothing)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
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
