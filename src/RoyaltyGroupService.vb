' Covers item royalty groups (list, lookup by name, insert, update, delete) and per-entity royalty
' group settings with their fixed and variable adfund and service-fee amounts. Each method wraps
' one data-layer call and hands back a business object, a list or the raw integer from the query.
' When the "Service Policy" handles an exception without a rethrow, object-returning methods give
' Nothing and integer-returning ones give their initial -1. Callers therefore cannot tell a
' swallowed error from a query that itself returned -1.
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class RoyaltyGroupService

#Region "ItemRoyaltyGroup"
    Public Shared Function ListAllItemRoyaltyGroups() As ItemRoyaltyGroupList
        Dim itemRoyaltyGroup As ItemRoyaltyGroupList = Nothing

        Try
            ' This list is built from the reader alone, unlike the single-group lookup below,
            ' which also passes True.
            Using reader As IDataReader = Data.RoyaltyGroupData.qryRENVATECItemRoyaltyGroup_ListALL_Reader()
                itemRoyaltyGroup = New ItemRoyaltyGroupList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return itemRoyaltyGroup
    End Function

    Public Shared Function GetItemRoyaltyGroupByItemRoyaltyGroup(ByVal itemRoyaltyGroup As String) As ItemRoyaltyGroup
        Dim retItemRoyaltyGroup As ItemRoyaltyGroup = Nothing

        Try
            Using reader As IDataReader = Data.RoyaltyGroupData.qryRENVATECItemRoyaltyGroup_GetByItemRoyaltyGroup_Reader( _
             itemRoyaltyGroup _
            )
                ' Only the first matching row is read; no match gives Nothing.
                If reader.Read Then
                    retItemRoyaltyGroup = New ItemRoyaltyGroup(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return retItemRoyaltyGroup
    End Function

    Public Shared Function GetEntityRoyaltyGroup(ByVal entityID As Long, _
     ByVal royaltyGroupID As Long) As EntityRoyaltyGroupList

        Dim entityRoyaltyGroup As EntityRoyaltyGroupList = Nothing

        Try
            Using reader As IDataReader = Data.RoyaltyGroupData.qryRENVATECEntityRoyaltyGroup_GetByEntityIDRoyaltyGroupID_Reader( _
             entityID, _
             royaltyGroupID _
            )
                ' The whole result, possibly empty, becomes the list, and the Using block disposes
                ' the reader afterwards.
                entityRoyaltyGroup = New EntityRoyaltyGroupList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return entityRoyaltyGroup

    End Function

    Public Shared Function SaveEntityRoyaltyGroup(ByVal entityRoyaltyGroup As EntityRoyaltyGroup) As Integer
        Dim retVal As Integer = -1


        Try
            With entityRoyaltyGroup
                ' An EntityRoyaltyGroupID of 0 marks a record not yet saved, so it is inserted
                ' with that current ID passed as the last argument; any other value updates the
                ' existing row.
                If .EntityRoyaltyGroupID = 0 Then
                    retVal = Data.RoyaltyGroupData.qryRENVATECEntityRoyaltyGroup_InsertFull( _
                     .EntityID, _
                     .RoyaltyGroupID, _
                     .FixedAdfundAmount, _
                     .FixedServiceFeeAmount, _
                     .VariableAdfundAmount, _
                     .VariableServiceFeeAmount, _
                     .EntityRoyaltyGroupID _
                    )
                Else
                    retVal = Data.RoyaltyGroupData.qryRENVATECEntityRoyaltyGroup_Update( _
                     .EntityRoyaltyGroupID, _
                     .EntityID, _
                     .RoyaltyGroupID, _
                     .FixedAdfundAmount, _
                     .FixedServiceFeeAmount, _
                     .VariableAdfundAmount, _
                     .VariableServiceFeeAmount _
                    )
                End If
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return retVal
    End Function

    Public Shared Function InsertItemRoyaltyGroup(ByVal itemRoyaltyGroup As ItemRoyaltyGroup) As Integer
        Dim success As Integer = -1

        Try
            ' Only the group name is sent; the object's ID plays no part in the insert.
            success = Data.RoyaltyGroupData.qryRENVATECItemRoyaltyGroup_Insert( _
             itemRoyaltyGroup.ItemRoyaltyGroup _
            )

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return success
    End Function

    Public Shared Function DeleteItemRoyaltyGroup(ByVal itemRoyaltyGroup As ItemRoyaltyGroup) As Integer
        Dim success As Integer = -1

        Try
            ' Only the ID is sent, so the name on the object has no effect on which row is
            ' deleted.
            success = Data.RoyaltyGroupData.qryRENVATECItemRoyaltyGroup_Delete( _
             itemRoyaltyGroup.ItemRoyaltyGroupID _
            )
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return success
    End Function

    Public Shared Function UpdateItemRoyaltyGroup(ByVal itemRoyaltyGroup As ItemRoyaltyGroup) As Integer
        Dim retVal As Integer = -1

        Try
            With itemRoyaltyGroup

                ' Matches the row by ItemRoyaltyGroupID, writes the current name and returns the
                ' query's integer result.
                retVal = Data.RoyaltyGroupData.qryRENVATECItemRoyaltyGroup_Update( _
                 .ItemRoyaltyGroupID, _
                 .ItemRoyaltyGroup _
                )
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return retVal
    End Function
#End Region

End Class
