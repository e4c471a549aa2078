' Reads and writes item sub-group records through ItemSubGroupData and returns them as DataSets,
' single DataRows or ItemSubGroup objects. GetByItemSubGroup and GetByItemSubGroupGroupID call
' their List counterparts and take the first row, while the reader-based lookups build one object
' from the first record. The reader lookups, writes, existence check and full listing catch
' exceptions and pass them to the Enterprise Library "Service Policy". They rethrow only when the
' policy asks; otherwise they fall through to a default of Nothing, -1 or False.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Caching
Imports Brinofen.BusinessObjects
Imports Brinofen.Configuration
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ItemSubGroupService

       Public Shared Function GetByItemSubGroup(ByVal itemSubGroup As String) As DataRow
           Return ServicesUtility.GetFirstRow(ListByItemSubGroup(itemSubGroup))
       End Function

       Public Shared Function ListByItemSubGroup(ByVal itemSubGroup As String) As DataSet
           Dim ds As DataSet
           ds = ItemSubGroupData.qryRENVATECItemSubGroup_GetByItemSubGroup(itemSubGroup, "tbItemSubGroup")
           ' A result that DataSetValid rejects becomes Nothing, so GetByItemSubGroup and other
           ' callers test for Nothing rather than for an unusable DataSet.
           If ServicesUtility.DataSetValid(ds) Then
               Return ds
           Else
               Return Nothing
           End If
       End Function

       Public Shared Function GetByItemSubGroupGroupID(ByVal itemSubGroup As String, ByVal groupID As Long) As DataRow
           Return ServicesUtility.GetFirstRow(ListByItemSubGroupGroupID(itemSubGroup, groupID))
       End Function

       Public Shared Function ListByItemSubGroupGroupID(ByVal itemSubGroup As String, ByVal groupID As Long) As DataSet
           Dim ds As DataSet
           ' Both the sub-group text and groupID go to the data query, and the result gets the
           ' same DataSetValid check as ListByItemSubGroup.
           ds = ItemSubGroupData.qryRENVATECItemSubGroup_GetBySubItemGroupGroupID(itemSubGroup, groupID, "tbItemSubGroup")
           If ServicesUtility.DataSetValid(ds) Then
               Return ds
           Else
               Return Nothing
           End If
       End Function

       Public Shared Function GetItemSubGroupById(ByVal itemSubGroupId As Long) As ItemSubGroup
           Dim returnValue As ItemSubGroup = Nothing

           Try
               Dim dr As IDataReader = ItemSubGroupData.qryRENVATECItemSubGroup_GetByID_Reader(itemSubGroupId, Nothing)

               ' Using disposes the reader even if Read or the ItemSubGroup constructor throws.
               ' Only the first record is used; with no record the method returns Nothing.
               Using (dr)
                   If dr.Read() Then
                       returnValue = New ItemSubGroup(dr, True)

                   End If

               End Using

           Catch ex As Exception
               ' HandleException returns True when the policy wants the exception rethrown, and a
               ' bare Throw keeps the original stack trace. When it returns False the error is
               ' swallowed and Nothing is returned.
               If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                   Throw
               End If
           End Try

           Return returnValue
       End Function
       Public Shared Function GetItemSubGroupByItemSubGroup(ByVal itemSubGroup As String) As ItemSubGroup
           Dim returnValue As ItemSubGroup = Nothing

           Try
               Dim dr As IDataReader = ItemSubGroupData.qryRENVATECItemSubGroup_GetByItemSubGroup_Reader(itemSubGroup, Nothing)

               Using (dr)
                   If dr.Read() Then
                       returnValue = New ItemSubGroup(dr, True)

                   End If

               End Using

           Catch ex As Exception
               If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                   Throw
               End If
           End Try

           Return returnValue
       End Function
       Public Shared Function Update(ByVal subGroup As ItemSubGroup) As Integer

           ' Stays -1 when the policy swallows an exception; otherwise it holds whatever the data
           ' method returned.
           Dim returnValue As Integer = -1
           Try

               With subGroup
                   returnValue = ItemSubGroupData.qryRENVATECItemSubGroup_Update( _
                       .ItemSubGroupID, .ItemSubGroup, .Description, .GroupID)
               End With

           Catch ex As Exception
               If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                   Throw
               End If
           End Try

           Return returnValue

       End Function

       Public Shared Function Insert(ByVal subGroup As ItemSubGroup) As Integer

           Dim returnValue As Integer = -1
           Try

               With subGroup
                   ' Insert passes ItemSubGroupID after Description, an order that differs from
                   ' Update's call; each argument list must match its own data method's
                   ' parameters.
                   returnValue = ItemSubGroupData.qryRENVATECItemSubGroup_Insert( _
                       .ItemSubGroup, .Description, .ItemSubGroupID, .GroupID)
               End With

           Catch ex As Exception
               If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                   Throw
               End If
           End Try

           Return returnValue
       End Function
       Public Shared Function CheckItemSubGroupExists(ByVal itemSubGroup As String, ByVal excludeItemSubGroupID As Long) As Boolean
           Dim returnValue As Integer
           Try
               returnValue = ItemSubGroupData.qryRENVATECItemSubGroup_CheckExists_Scalar(itemSubGroup, excludeItemSubGroupID)
           Catch ex As Exception
               If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                   Throw
               End If
           End Try

           ' Only a scalar of exactly 1 counts as existing. A 0, any other count, or the default 0
           ' left when the policy swallows an error all give False. excludeItemSubGroupID goes to
           ' the query unchanged.
           Return returnValue = 1
       End Function
       Public Shared Function ListAllItemSubGroups() As ItemSubGroupList
           Try
               Dim dr As IDataReader = ItemSubGroupData.qryRENVATECItemSubGroup_ListAll_Reader()
               Using (dr)
                   ' Returning inside Using still disposes the reader before the list reaches the
                   ' caller, so the ItemSubGroupList constructor must read everything it needs
                   ' first.
                   Dim returnValue As New ItemSubGroupList(dr, True)
                   Return returnValue
               End Using
           Catch ex As Exception
               If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                   Throw
               End If
           End Try

           ' Reached only when the policy swallows an exception.
           Return Nothing
       End Function

   End Class
