' Exposes shared methods that read and write checked lists, their detail questions, corrective
' actions, groups and completed instances through CheckedListData readers and commands. Each data
' call is wrapped so that exceptions go to the Enterprise Library "Service Policy", which decides
' whether to rethrow; if it does not, the method returns its starting value, usually Nothing or
' -1. The mobile methods build on the simple readers: whole lists are assembled from three
' separate lookups, scheduled work is taken from ActionItemService, and completed mobile
' submissions are written in one SQL transaction. In that transaction the instance is inserted
' first, then corrective actions, then details, because each child needs the ID its parent gets
' from its insert.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Mobile
Imports Brinofen.Data

''' <summary>
''' Stateless holder of shared methods; no fields, so calls may run in any order and share nothing
''' but the database.
''' </summary>
Public Class CheckedListService

    ''' <summary>
    ''' Builds the collection straight from the reader, so every returned row becomes an item; a
    ''' swallowed failure returns Nothing, not an empty list.
    ''' </summary>
    Public Shared Function ListAllCheckedLists() As CheckedListList
        Dim checkedLists As CheckedListList = Nothing
        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedList_List_Reader()
                checkedLists = New CheckedListList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return checkedLists
    End Function

    ''' <summary>
    ''' Same as ListAllCheckedLists but uses the active-only query; GetAllListsForMobile depends on
    ''' this filter to decide which lists reach devices.
    ''' </summary>
    Public Shared Function ListAllActiveCheckedLists() As CheckedListList
        Dim checkedLists As CheckedListList = Nothing

        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedList_ListActive_Reader()
                checkedLists = New CheckedListList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return checkedLists
    End Function

    Public Shared Function GetDetailCategories() As CheckedListDetailCategoryList
        Dim categories As CheckedListDetailCategoryList = Nothing
        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedListDetailCategory_List_Reader()
                categories = New CheckedListDetailCategoryList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return categories
    End Function

    Public Shared Function GetDetailSubCategories() As CheckedListDetailSubCategoryList
        Dim subCategories As CheckedListDetailSubCategoryList = Nothing
        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedListDetailSubCategory_List_Reader()
                subCategories = New CheckedListDetailSubCategoryList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return subCategories
    End Function

    ''' <summary>
    ''' Reads only the first row; an unknown ID returns Nothing, not an error.
    ''' </summary>
    Public Shared Function GetCheckedListByID(ByVal checkedListID As Integer) As CheckedList
        Dim checkedList As CheckedList = Nothing
        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedList_SelectCheckedListByID_Reader(checkedListID)
                If dr.Read() Then
                    checkedList = New CheckedList(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return checkedList
    End Function

    ''' <summary>
    ''' CheckedListID 0 is taken to mean a new list and goes to insert; any other value, negative
    ''' ones included, is sent to update. The result is the record count from the data call, or -1
    ''' if a failure is swallowed.
    ''' </summary>
    Public Shared Function SaveCheckedList(ByVal checkedList As CheckedList) As Integer
        Dim recordsChanged As Integer

        If checkedList.CheckedListID = 0 Then
            recordsChanged = InsertCheckedList(checkedList)
        Else
            recordsChanged = UpdateCheckedList(checkedList)
        End If

        Return recordsChanged
    End Function

    ''' <summary>
    ''' Nothing is returned only when the active-list query itself fails and the policy swallows it.
    ''' Each active list then costs three more queries through GetListForMobile, so 4 active lists
    ''' mean 1 + 12 round trips.
    ''' </summary>
    Public Shared Function GetAllListsForMobile() As MobileCheckedListList
        Dim checkedLists As CheckedListList = ListAllActiveCheckedLists(), mobileLists As New MobileCheckedListList, mobileList As MobileCheckedList
        If checkedLists Is Nothing Then Return Nothing

        For Each item As CheckedList In checkedLists
            mobileList = GetListForMobile(item.CheckedListID)
            If mobileList IsNot Nothing Then mobileLists.Add(mobileList)
        Next
        Return mobileLists
    End Function

    ''' <summary>
    ''' Always returns a new object; its List, Detail or CorrectiveActions may each be Nothing on
    ''' its own if that lookup finds no row or its failure is swallowed.
    ''' </summary>
    Public Shared Function GetListForMobile(ByVal checkedListID As Integer) As MobileCheckedList
        Dim list As New MobileCheckedList
        list.List = GetCheckedListByID(checkedListID)
        list.Detail = ListDetailByCheckedListID(checkedListID)
        list.CorrectiveActions = ListCorrectiveActionByCheckedListID(checkedListID)
        Return list
    End Function

    Public Shared Function GetCheckedListActionItemForMobile(ByVal actionItemID As Integer) As MobileCheckedListActionItem
        Dim actionItem As MobileCheckedListActionItem = Nothing
        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedListActionItem_SelectByActionItemID_Reader(actionItemID)
                If dr.Read() Then
                    actionItem = New MobileCheckedListActionItem(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return actionItem
    End Function

    ''' <summary>
    ''' The filter covers one day, from scheduleDate to scheduleDate.AddDays(1), for this entity,
    ''' action type 3 and the entity's checklist zone. Results come back keyed by date, and every
    ''' instance under every key is flattened into one list.
    ''' </summary>
    Public Shared Function GetScheduledCheckListsForMobile(ByVal entityID As Long, ByVal scheduleDate As Date) As MobileCheckedListActionItemList
        Dim actionItems As Dictionary(Of Date, ActionItemInstanceList) = ActionItemService.GetAllInstances(New ActionItemFilterArguments() With {.StartDate = scheduleDate, .EndDate = scheduleDate.AddDays(1), .EntityID = entityID, .ActionTypeID = 3, .ZoneID = EntityZoneService.GetCheckListZoneID(entityID)}, True)

        Dim mobileCheckedLists As New MobileCheckedListActionItemList, checkedList As MobileCheckedListActionItem
        For Each actionItemKey As Date In actionItems.Keys
            Dim dayActionItems As ActionItemInstanceList = actionItems(actionItemKey)

            For Each actionItem As ActionItemInstance In dayActionItems
                ' Each instance costs a separate lookup by its ActionItemID; an item with no
                ' matching row is skipped. The ActionDate is copied from the instance, so two
                ' instances of the same item on different dates give two entries.
                checkedList = GetCheckedListActionItemForMobile(actionItem.ActionItemID)
                If checkedList IsNot Nothing Then
                    checkedList.ActionDate = actionItem.ActionItemDate
                    mobileCheckedLists.Add(checkedList)
                End If
            Next
        Next

        Return mobileCheckedLists
    End Function

    ''' <summary>
    ''' Writes a completed checklist from a device as one unit. [continue] decides commit or
    ''' rollback in Finally, and success is the value returned when no early Return is hit. A Return
    ''' inside Try still runs Finally first, so every early exit below rolls back before the caller
    ''' sees its value. Exceptions are not passed to the policy here: they only set both flags to
    ''' False, which causes a rollback and a False result.
    ''' </summary>
    Public Shared Function ApplyCompletedCheckListFromMobile(ByVal entityID As Long, ByVal checkList As MobileCheckedListClient) As Boolean
        Dim trans As SqlTransaction = Nothing, [continue] As Boolean = True, success As Boolean = True

        Try
            trans = DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)

            ' A positive ActionItemInstanceID means the checklist came from a scheduled action
            ' item, which must be matched to a stored instance or created; any other value skips
            ' that step.
            If checkList.Instance.ActionItemInstanceID > 0 Then
                ' Reads inside the same transaction, so the check sees this transaction's own
                ' work.
                Dim existingInstance As CheckedListInstance = GetInstanceByActionItemDetails(entityID, checkList.Instance.ActionItemInstanceID, checkList.Instance.ActionDate, trans)
                ' An instance already marked complete makes the call succeed with no change: True
                ' is returned but nothing is committed, so a repeated submission is not stored
                ' twice.
                If existingInstance IsNot Nothing AndAlso existingInstance.IsComplete Then
                    [continue] = False
                    Return True
                End If
                ' If no action item instance can be made for this date, the whole submission is
                ' rolled back and False is returned.
                Dim actionItemInstance As ActionItemInstance = ActionItemService.CreateInstanceFromItem(checkList.Instance.ActionItemInstanceID, entityID, checkList.Instance.ActionDate.Value, trans)
                If actionItemInstance Is Nothing Then
                    [continue] = False
                    Return False
                End If
                actionItemInstance.Title = checkList.Instance.Title
                actionItemInstance.Status = ActionItemInstance.StatusType.Completed
                actionItemInstance.Notes = "(Mobile)"
                ActionItemService.SaveInstance(actionItemInstance, Nothing, trans)
                ' The checklist instance is linked to the saved action item instance, whose ID is
                ' read back after SaveInstance.
                checkList.Instance.ActionItemInstanceID = actionItemInstance.ActionItemInstanceID
            Else
                ' Non-positive IDs are replaced with Integer.MinValue before the insert, whatever
                ' the device sent.
                checkList.Instance.ActionItemInstanceID = Integer.MinValue
            End If

            ' The ID is reset to 0 so the device's own ID is never reused; after InsertInstance
            ' the children below take this property as their parent ID.
            checkList.Instance.CheckedListInstanceID = 0
            checkList.Instance.Notes = "(Mobile)"
            If InsertInstance(checkList.Instance, trans) <= 0 Then
                [continue] = False
                Return False
            End If

            ' Maps each corrective action ID sent by the device to the ID the database gives it,
            ' so details that point at a corrective action can be rewired. If the device sends the
            ' same ID twice, only the first insert is kept in the map.
            Dim actionIDs As New Dictionary(Of Integer, Integer)
            For Each correctiveAction As CheckedListInstanceCorrectiveAction In checkList.CorrectiveActions
                Dim checkedListActionID As Integer = correctiveAction.CheckedListInstanceCorrectiveActionID
                ' Cleared before insert; InsertInstanceCorrectiveAction then writes the new
                ' identity back to this property, which is what gets stored in the map.
                correctiveAction.CheckedListInstanceCorrectiveActionID = 0
                correctiveAction.CheckedListInstanceID = checkList.Instance.CheckedListInstanceID
                If Not InsertInstanceCorrectiveAction(correctiveAction, trans) Then
                    [continue] = False
                    Return False
                End If
                If Not actionIDs.ContainsKey(checkedListActionID) Then actionIDs.Add(checkedListActionID, correctiveAction.CheckedListInstanceCorrectiveActionID)
            Next

            For Each detail As CheckedListInstanceDetail In checkList.InstanceDetail
                detail.CheckedListInstanceID = checkList.Instance.CheckedListInstanceID
                ' Example: an action sent as 5 and stored as 812 turns a detail's 5 into 812. A
                ' detail pointing at 9, with no action 9 in this submission, loses its link and is
                ' set to Nothing, as are details with no link at all.
                If detail.CheckedListInstanceCorrectiveActionID.HasValue AndAlso actionIDs.ContainsKey(detail.CheckedListInstanceCorrectiveActionID.Value) Then
                    detail.CheckedListInstanceCorrectiveActionID = actionIDs(detail.CheckedListInstanceCorrectiveActionID.Value)
                Else
                    detail.CheckedListInstanceCorrectiveActionID = Nothing
                End If
                If Not InsertInstanceDetail(detail, trans) Then
                    [continue] = False
                    Return False
                End If
            Next
        Catch ex As Exception
            ' The exception is swallowed after forcing rollback; callers see only False.
            [continue] = False
            success = False
        Finally
            If [continue] Then
                DataUtility.CommitTransaction(trans)
            Else
                DataUtility.RollbackTransaction(trans)
            End If
        End Try

        Return success
    End Function

    ''' <summary>
    ''' A missing date is sent as Date.MinValue. The optional transaction lets
    ''' ApplyCompletedCheckListFromMobile read under its own open transaction; with Nothing the data
    ''' layer is called without one. Only the first matching row is used.
    ''' </summary>
    Public Shared Function GetInstanceByActionItemDetails(ByVal entityID As Long, ByVal actionItemID As Integer, ByVal actionItemDate As Date?, Optional ByVal transaction As SqlTransaction = Nothing) As CheckedListInstance
        Dim instance As CheckedListInstance = Nothing
        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedListInstance_GetByActionItemDetails_Reader(entityID, actionItemID, If(actionItemDate.HasValue, actionItemDate.Value, Date.MinValue), transaction)
                If dr.Read() Then
                    instance = New CheckedListInstance(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return instance
    End Function

    ''' <summary>
    ''' Returns the data call's record count, or -1 if a failure is swallowed;
    ''' ApplyCompletedCheckListFromMobile treats anything at or below 0 as failure. The instance's
    ''' CheckedListInstanceID is passed last, together with the transaction.
    ''' </summary>
    Public Shared Function InsertInstance(ByVal checkedListInstance As CheckedListInstance, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim recordsChanged As Integer = -1
        Try
            With checkedListInstance
                recordsChanged = CheckedListData.qryMMSCheckedListInstance_Insert(.ActionItemInstanceID, .Title, .Description, _
                                                                                  .IsComplete, .UserID, .CompletionDate, _
                                                                                  .Notes, .ReportLinkName, .EntityID, _
                                                                                  .CheckedListInstanceID, transaction)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return recordsChanged
    End Function

    Public Shared Function InsertInstanceDetail(ByVal instanceDetail As CheckedListInstanceDetail, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        ' Starts as Nothing and is handed to the insert with the other values; only a value after
        ' the call counts as success.
        Dim identity As Integer?
        Try
            With instanceDetail
                CheckedListData.qryMMSCheckedListInstanceDetail_Insert(.CheckedListInstanceID, .Title, .Question, _
                                                                       .Help, .SortOrder, .AnswerType, _
                                                                       .AllowedValues, .MinScore, .MaxScore, _
                                                                       .MinAcceptable, .MaxAcceptable, .Weight, _
                                                                       .Standard, .Comment, .IsComplete, _
                                                                       .IsOptional, .CompletionDate, .TextAnswer, _
                                                                       .NumericAnswer, .CheckedListInstanceCorrectiveActionID, _
                                                                       .CheckedListDetailCategoryID, .CheckedListDetailSubCategoryID, _
                                                                       .CanAssignUser, .AssignedTaskUserID, .CompletedByUserID, identity, transaction)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' A swallowed exception also leaves identity empty, so failures and inserts that return no
        ' ID both come back as False, with the detail's ID cleared.
        If Not identity.HasValue Then
            instanceDetail.CheckedListInstanceDetailID = Nothing
            Return False
        End If

        instanceDetail.CheckedListInstanceDetailID = identity.Value
        Return True
    End Function

    Public Shared Function InsertInstanceCorrectiveAction(ByVal correctiveAction As CheckedListInstanceCorrectiveAction, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        ' Same pattern as InsertInstanceDetail: the identity returned by the insert is the only
        ' success signal and is copied onto the object so later inserts can refer to it.
        Dim identity As Integer?
        Try
            With correctiveAction
                CheckedListData.qryMMSCheckedListInstanceCorrectiveAction_Insert(.CheckedListInstanceID, .Title, .Question, _
                                                                                .Help, .AnswerType, .AllowedValues, _
                                                                                .IsComplete, .IsOptional, .CompletionDate, _
                                                                                .TextAnswer, .CanAssignUser, .AssignedTaskUserID, identity, transaction)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If Not identity.HasValue Then
            correctiveAction.CheckedListInstanceCorrectiveActionID = Nothing
            Return False
        End If

        correctiveAction.CheckedListInstanceCorrectiveActionID = identity.Value
        Return True
    End Function

#Region "Detail"

    ''' <summary>
    ''' Lists the question rows that belong to one checked list definition; GetListForMobile sends
    ''' these to devices.
    ''' </summary>
    Public Shared Function ListDetailByCheckedListID(ByVal checkedListID As Integer) As CheckedListDetailList
        Dim detailList As CheckedListDetailList = Nothing

        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedListDetail_ListByCheckedListID_Reader(checkedListID)
                detailList = New CheckedListDetailList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return detailList
    End Function

    ''' <summary>
    ''' Despite the parameter name in the method name, this selects one detail row by the detail's
    ''' own ID and returns Nothing if none matches.
    ''' </summary>
    Public Shared Function GetDetailByCheckedListID(ByVal checkedListDetailID As Integer) As CheckedListDetail
        Dim detail As CheckedListDetail = Nothing

        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedListDetail_SelectByID_Reader(checkedListDetailID)
                If dr.Read() Then
                    detail = New CheckedListDetail(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return detail
    End Function

    ''' <summary>
    ''' Deletes by CheckedListDetailID alone; the other fields of the passed object are not used.
    ''' </summary>
    Public Shared Function DeleteCheckedListDetail(ByVal checkedListDetail As CheckedListDetail) As Integer
        Dim recordsChanged As Integer = -1

        Try
            recordsChanged = CheckedListData.qryMMSCheckedListDetail_Delete(checkedListDetail.CheckedListDetailID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return recordsChanged
    End Function

    ''' <summary>
    ''' Creating a definition detail returns the record count and also writes the new identity back
    ''' to CheckedListDetailID through identity.Value.
    ''' </summary>
    Public Shared Function InsertCheckedListDetail(ByVal checkedListDetail As CheckedListDetail) As Integer
        Dim recordsChanged As Integer = -1
        Dim identity As Integer?

        Try
            With checkedListDetail
                recordsChanged = CheckedListData.qryMMSCheckedListDetail_Insert(.CheckedListID, .Title, .SortOrder, .AnswerType, .AllowedValues, _
                                                                                .MinScore, .MaxScore, .MinAcceptable, .MaxAcceptable, .Weight, _
                                                                                .Standard, .CheckedListCorrectiveActionID, .Question, .Help, _
                                                                                .IsOptional, .CheckedListDetailCategoryID, .CheckedListDetailSubCategoryID, _
                                                                                .CanAssignUser, identity)
                ' .Value throws if the insert gave no identity; that exception goes through the
                ' same policy as a failed insert.
                .CheckedListDetailID = identity.Value
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return recordsChanged
    End Function

    ''' <summary>
    ''' Updates every definition field keyed by CheckedListDetailID; unlike insert, the object's ID
    ''' is not changed.
    ''' </summary>
    Public Shared Function UpdateCheckedListDetail(ByVal checkedListDetail As CheckedListDetail) As Integer
        Dim recordsChanged As Integer = -1

        Try
            With checkedListDetail
                recordsChanged = CheckedListData.qryMMSCheckedListDetail_Update(.CheckedListDetailID, .CheckedListID, .Title, .SortOrder, .AnswerType, .AllowedValues, _
                                                                                .MinScore, .MaxScore, .MinAcceptable, .MaxAcceptable, .Weight, _
                                                                                .Standard, .CheckedListCorrectiveActionID, .Question, .Help, _
                                                                                .IsOptional, .CheckedListDetailCategoryID, .CheckedListDetailSubCategoryID, _
                                                                                .CanAssignUser)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return recordsChanged
    End Function

#End Region

#Region "Checked List Instance"

    ''' <summary>
    ''' Looks up one stored instance by its own ID; Nothing if absent.
    ''' </summary>
    Public Shared Function GetCheckedListInstance(ByVal checkedListInstanceID As Integer) As CheckedListInstance
        Dim instance As CheckedListInstance = Nothing
        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedListInstance_Get_Reader(checkedListInstanceID)
                If dr.Read() Then
                    instance = New CheckedListInstance(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return instance
    End Function

    ''' <summary>
    ''' Uses a reader query that returns an instance built from an action item instance and wraps
    ''' its first row; whether anything is stored depends on the query, since no insert call is made
    ''' here.
    ''' </summary>
    Public Shared Function CreateCheckedListInstanceFromActionInstance(ByVal actionItemInstanceID As Integer) As CheckedListInstance
        Dim instance As CheckedListInstance = Nothing
        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedListInstance_CreateFromActionItemInstance_Reader(actionItemInstanceID)
                If dr.Read() Then
                    instance = New CheckedListInstance(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return instance
    End Function

    ''' <summary>
    ''' EntityID is not passed, unlike InsertInstance, so this call cannot move an instance to
    ''' another entity.
    ''' </summary>
    Public Shared Function UpdateCheckedListInstance(ByVal checkedListInstance As CheckedListInstance) As Integer
        Dim recordsChanged As Integer = -1
        Try
            With checkedListInstance
                recordsChanged = CheckedListData.qryMMSCheckedListInstance_Update(.CheckedListInstanceID, .ActionItemInstanceID, .Title, .Description, _
                                                                                  .IsComplete, .UserID, .CompletionDate, _
                                                                                  .Notes, .ReportLinkName)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return recordsChanged
    End Function

#End Region

#Region "Checked List Instance Detail"

    Public Shared Function ListDetailsByCheckedListInstanceID(ByVal checkedListInstanceID As Integer) As CheckedListInstanceDetailList
        Dim instanceDetails As CheckedListInstanceDetailList = Nothing

        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedListInstanceDetail_ListByCheckedListInstanceID_Reader(checkedListInstanceID)
                instanceDetails = New CheckedListInstanceDetailList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return instanceDetails
    End Function

    ''' <summary>
    ''' Despite the name, the query is filtered by entity and a start and end date, not by a user
    ''' parameter.
    ''' </summary>
    Public Shared Function ListDetailsByUser(ByVal EntityID As Long, ByVal StartDate As DateTime, ByVal EndDate As DateTime) As CheckedListInstanceDetailList
        Dim instanceDetails As CheckedListInstanceDetailList = Nothing

        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedListInstance_GetWithDetails_2_Reader(EntityID, StartDate, EndDate)
                instanceDetails = New CheckedListInstanceDetailList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return instanceDetails
    End Function

    ''' <summary>
    ''' Only completion, the two answers and CanAssignUser are sent; question text, scoring ranges
    ''' and corrective action links cannot change through this method.
    ''' </summary>
    Public Shared Function UpdateCheckedListInstanceDetail(ByVal checkedListInstanceDetail As CheckedListInstanceDetail) As Integer
        Dim recordsChanged As Integer = -1
        Try
            With checkedListInstanceDetail
                recordsChanged = CheckedListData.qryMMSCheckedListInstanceDetail_Update(.CheckedListInstanceDetailID, .IsComplete, .TextAnswer, .NumericAnswer, _
                                                                                        .CanAssignUser)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return recordsChanged
    End Function

#End Region

    ''' <summary>
    ''' The query returns two result sets: instances first, then details. The instance list must be
    ''' built before NextResult moves the reader on, and the full detail list is offered to each
    ''' instance through AddDetails. If the failure is swallowed after the first set, instances come
    ''' back without details.
    ''' </summary>
    Public Shared Function GetCheckedListsWithDetails(ByVal entityID As Long, ByVal userID As Long, ByVal day As Date) As CheckedListInstanceList
        Dim dtl As CheckedListInstanceDetailList, cli As CheckedListInstanceList = Nothing
        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedListInstance_GetWithDetails_Reader(entityID, userID, day)
                cli = New CheckedListInstanceList(dr, False)
                dr.NextResult()
                dtl = New CheckedListInstanceDetailList(dr)
                For Each si As CheckedListInstance In cli
                    si.AddDetails(dtl)
                Next
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return cli
    End Function

    Public Shared Function ListCheckedListGroupByCheckedListID(ByVal checkedListID As Integer) As CheckedListGroupList
        Dim checkedListGroupList As CheckedListGroupList = Nothing

        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedListGroup_ListByCheckedList_Reader(checkedListID)
                checkedListGroupList = New CheckedListGroupList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return checkedListGroupList
    End Function

    ''' <summary>
    ''' Group membership is keyed by the pair of GroupID and CheckedListID, so the same group can be
    ''' removed from one list and stay on others.
    ''' </summary>
    Public Shared Function DeleteCheckedListGroup(ByVal checkedListGroup As CheckedListGroup) As Integer
        Dim recordsChanged As Integer = -1
        Try
            With checkedListGroup
                recordsChanged = CheckedListData.qryMMSCheckedListGroup_Delete(.GroupID, .CheckedListID)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return recordsChanged
    End Function

    ''' <summary>
    ''' Adds one group to one list; the record count shows whether a row was written.
    ''' </summary>
    Public Shared Function InsertCheckedListGroup(ByVal checkedListGroup As CheckedListGroup) As Integer
        Dim recordsChanged As Integer = -1
        Try
            With checkedListGroup
                recordsChanged = CheckedListData.qryMMSCheckedListGroup_Insert(.GroupID, .CheckedListID)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return recordsChanged
    End Function

    ''' <summary>
    ''' Reads column 0 of each row as a 64-bit integer. The list is created before the query, so a
    ''' swallowed failure returns the rows read so far, possibly empty, never Nothing.
    ''' </summary>
    Public Shared Function ListAuthorisingGroups(ByVal checkedListInstanceID As Integer) As List(Of Long)
        Dim list As New List(Of Long)
        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedListInstance_ListAuthorisingGroups_Reader(checkedListInstanceID)
                Do While dr.Read()
                    list.Add(dr.GetInt64(0))
                Loop
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return list
    End Function

    ''' <summary>
    ''' Corrective action templates for one definition; GetListForMobile sends them with the detail
    ''' rows so the device can link answers to actions.
    ''' </summary>
    Public Shared Function ListCorrectiveActionByCheckedListID(ByVal checkedListID As Integer) As CheckedListCorrectiveActionList
        Dim correctiveActionList As CheckedListCorrectiveActionList = Nothing

        Try
            Using dr As IDataReader = CheckedListData.qryMMSCheckedListCorrectiveAction_ListByCheckedListID_Reader(checkedListID)
                correctiveActionList = New CheckedListCorrectiveActionList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return correctiveActionList
    End Function

#Region " Private Methods "

    ''' <summary>
    ''' Reached only from SaveCheckedList when CheckedListID is 0; CheckedListID is passed last,
    ''' after the other values.
    ''' </summary>
    Private Shared Function InsertCheckedList(ByVal checkedList As CheckedList) As Integer
        Dim recordsChanged As Integer = -1

        Try
            With checkedList
                recordsChanged = CheckedListData.qryMMSCheckedList_Insert(.Title, .Description, .ReportLinkName, _
                                                                          .Active, .CheckedListID)

            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return recordsChanged
    End Function

    ''' <summary>
    ''' Reached from SaveCheckedList for any nonzero ID; an ID with no stored row is left to the
    ''' data call and its record count.
    ''' </summary>
    Private Shared Function UpdateCheckedList(ByVal checkedList As CheckedList) As Integer
        Dim recordsChanged As Integer = -1

        Try
            With checkedList
                recordsChanged = CheckedListData.qryMMSCheckedList_Update(.CheckedListID, .Title, .Description, _
                                                                          .ReportLinkName, .Active)

            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return recordsChanged
    End Function

#End Region

End Class
