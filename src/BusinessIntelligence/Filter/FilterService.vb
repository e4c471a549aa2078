Imports Brinofen.Data
Imports Brinofen.Data.Common
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.BusinessIntelligence.Filter
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Namespace BusinessIntelligence.Filter
''' <summary>
''' Contains logic and methods to work with filtration - groups of conditions
''' </summary>
''' <remarks></remarks>
Public Class FilterService
    Public Sub New()

    End Sub

#Region "Filter Query Actions"


    ''' <summary>
    ''' Get filter group object from DB
    ''' </summary>
    ''' <param name="id">Filter group id</param>
    ''' <param name="recursive">Flag that specify if we need to load filter group recursively</param>
    ''' <returns>Filter group (recursively)</returns>
    ''' <remarks></remarks>
    Public Shared Function GetFilterGroup(id As Integer, Optional recursive As Boolean = False) As FilterGroup
        ' Stays Nothing when no row matches id, or when the exception policy handles an error
        ' without rethrowing.
        Dim result As FilterGroup = Nothing

        Try

            Using reader As IDataReader = FilterData.qryRENVATECFilterGroup_Get_Reader(id, Nothing)

                If reader.Read() Then
                    result = New FilterGroup(reader, True)

                    If recursive Then
                        ' Children load only for a found group and only when recursive is True.
                        ' Otherwise ChildElements stays as the FilterGroup constructor left it.
                        result.ChildElements = GetFilterGroupChildrenRecursive(id)
                    End If
                End If
            End Using

        Catch ex As Exception

            ' Rethrows only when the "Service Policy" asks for it. Otherwise the error is
            ' swallowed and the current result is returned.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Recursively collects all child elements and conditions of group
    ''' </summary>
    ''' <param name="filterGroupId">Filter group id</param>
    ''' <returns>List of Filter Group children</returns>
    ''' <remarks></remarks>
    Private Shared Function GetFilterGroupChildrenRecursive(filterGroupId As Integer) As List(Of IOrderedFilterObject)
        Dim result As New List(Of IOrderedFilterObject)

        Dim groupsList As FilterGroupList = GetFilterGroupsByParentGroup(filterGroupId)
        Dim conditionList As FilterConditionList

        For Each childGroup In groupsList
            ' Depth-first: each child group's whole subtree is loaded before the group is added to
            ' the result.
            childGroup.ChildElements = GetFilterGroupChildrenRecursive(childGroup.FilterGroupId)
            result.Add(childGroup)
        Next

        conditionList = GetFilterConditions(filterGroupId)

        For Each childCondition In conditionList
            result.Add(childCondition)
        Next

        ' Groups and conditions are merged into one list by FilterObjectOrder. For example, a
        ' condition at order 1, a group at order 2 and a condition at order 3 come back in that
        ' sequence. OrderBy is stable, so on equal orders groups stay ahead of conditions.
        Return result.OrderBy(Function(a) a.FilterObjectOrder).ToList()
    End Function

    ''' <summary>
    ''' Collect filter groups of subordinate filter group
    ''' </summary>
    ''' <param name="filterGroupId">Filter group id</param>
    ''' <returns>List of filter groups</returns>
    ''' <remarks></remarks>
    Private Shared Function GetFilterGroupsByParentGroup(filterGroupId As Integer) As FilterGroupList
        ' Returns Nothing when the policy swallows an error.
        Dim result As FilterGroupList = Nothing

        Try

            Using reader As IDataReader = FilterData.qryRENVATECFilterGroup_GetByParentGroup_Reader(filterGroupId, Nothing)
                result = New FilterGroupList(reader, True)
            End Using

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Gets filter conditions by subordinate filter group
    ''' </summary>
    ''' <param name="filterGroupId">Filter group id</param>
    ''' <returns>List of filter conditions</returns>
    ''' <remarks></remarks>
    Private Shared Function GetFilterConditions(filterGroupId As Integer) As FilterConditionList
        ' Returns Nothing when the policy swallows an error.
        Dim result As FilterConditionList = Nothing

        Try

            Using reader As IDataReader = FilterData.qryRENVATECFilterCondition_GetByGroup_Reader(filterGroupId, Nothing)
                result = New FilterConditionList(reader, True)
            End Using

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function


    ''' <summary>
    ''' Insert filter group into DB and fill FilterGroupId
    ''' </summary>
    ''' <param name="filterGroup">Instance of filter group</param>
    ''' <remarks></remarks>
    Public Shared Sub AddFilterGroup(filterGroup As FilterGroup)

        Try

            With filterGroup

                ' SaveFilterRecursive relies on FilterGroupId holding the new row's ID once this
                ' call returns.
                FilterData.qryRENVATECFilterGroup_Insert(.ParentId, CType(.JoinType, Integer), .Order, .FilterGroupId)
            End With

        Catch ex As Exception

            filterGroup.FilterGroupId = 0

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Insert filter condition into DB and fill FilterConditionId
    ''' </summary>
    ''' <param name="filterCondition">Instance of filter condition</param>
    ''' <remarks></remarks>
    Public Shared Sub AddFilterCondition(filterCondition As FilterCondition)
        Try

            With filterCondition

                ' SaveFilterRecursive sets FilterGroupId before this call, so the condition is
                ' stored under its parent group.
                FilterData.qryRENVATECFilterCondition_Insert(.FilterGroupId, .FieldName, CType(.FilterOperator, Integer), _
                                                        CType(.FilterType, Integer), .Value, .Order, .FilterConditionId)
            End With

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try
    End Sub


    ''' <summary>
    ''' Updates filter group in DB, and delete it's child elements to avoid duplicates
    ''' </summary>
    ''' <param name="filterGroupId">Filter group id</param>
    ''' <param name="joinType">Logical operator</param>
    ''' <remarks></remarks>
    Public Shared Sub UpdateFilterGroupAndDeleteChildren(filterGroupId As Integer, joinType As FilterGroupJoinType)
        Try

            ' Children are deleted before the update so SaveFilterRecursive can re-insert the
            ' whole subtree without duplicating rows. The group's own row and ID remain.
            FilterData.qryRENVATECFilterGroup_DeleteChildren(filterGroupId, Nothing, 0, False)

            FilterData.qryRENVATECFilterGroup_Update(filterGroupId, CType(joinType, Integer), Nothing, 0, False)
        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Save whole filter to DB recursively
    ''' </summary>
    ''' <param name="rootFilterGroup">Root filter group</param>
    ''' <remarks></remarks>
    Public Shared Sub SaveFilterGroup(rootFilterGroup As FilterGroup)

        ' An ID of zero or less marks an unsaved root. It is inserted with ParentId
        ' Integer.MinValue.
        If rootFilterGroup.FilterGroupId <= 0 Then
            rootFilterGroup.ParentId = Integer.MinValue

            AddFilterGroup(rootFilterGroup)
        Else
            ' For an existing root only JoinType is updated; its stored ParentId and Order are
            ' left as they are.
            UpdateFilterGroupAndDeleteChildren(rootFilterGroup.FilterGroupId, rootFilterGroup.JoinType)
        End If

        ' Runs after the root is inserted or updated, so the root's FilterGroupId is set before
        ' its children take it as their parent ID.
        If rootFilterGroup.FilterGroupId > 0 Then SaveFilterRecursive(rootFilterGroup)

    End Sub

    ''' <summary>
    ''' Save children filter groups and conditions recursively
    ''' </summary>
    ''' <param name="filterGroupParent">Parent filter group</param>
    ''' <remarks></remarks>
    Private Shared Sub SaveFilterRecursive(filterGroupParent As FilterGroup)

        ' Nothing or an empty list saves nothing below this group. For an updated root whose
        ' children were just deleted, the root then has no children.
        If filterGroupParent.ChildElements IsNot Nothing AndAlso filterGroupParent.ChildElements.Count <> 0 Then

            For Each child In filterGroupParent.ChildElements

                If TypeOf child Is FilterGroup Then

                    Dim groupToAdd As FilterGroup = DirectCast(child, FilterGroup)

                    ' The parent is always inserted before its children, so its FilterGroupId is
                    ' available here.
                    groupToAdd.ParentId = filterGroupParent.FilterGroupId

                    ' Every child group is inserted as a new row, whatever ID it already carries.
                    AddFilterGroup(groupToAdd)
                    If groupToAdd.FilterGroupId > 0 Then SaveFilterRecursive(groupToAdd)

                ElseIf TypeOf child Is FilterCondition Then
                    Dim conditionToAdd As FilterCondition = DirectCast(child, FilterCondition)

                    conditionToAdd.FilterGroupId = filterGroupParent.FilterGroupId

                    AddFilterCondition(conditionToAdd)

                Else
                    ' Only FilterGroup and FilterCondition can be saved. Any other
                    ' IOrderedFilterObject stops the save at this child, after earlier siblings
                    ' have been written.
                    Throw New NotImplementedException(child.ToString())
                End If
            Next
        End If

    End Sub

#End Region

End Class
End Namespace
