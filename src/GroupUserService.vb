' Wraps group-membership queries as shared functions that read user–group rows, merge per-group
' permission bitmasks, add and remove memberships, and list or count members. Every query runs
' inside the same try pattern, where the "Service Policy" exception policy decides whether to
' rethrow. When it does not rethrow, the method returns its starting value (-1, Nothing, False or
' a partly filled Permission). Insert and Delete change data and then, only when rows were
' affected, call AuditGroupUserAction, which looks up the group and user to write a readable
' security audit entry.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.GroupData
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class GroupUserService

#Region " GroupUser methods "

    Public Shared Function GetPermissionByUserId(ByVal userId As Long) As Permission
        ' Starts from a new Permission and accumulates across all rows, so a user in several
        ' groups gets the union of every group's rights.
        Dim userPermission As New Permission
        Try
            Using dr As IDataReader = qryMMSGroupUser_ListPermissionByUserID_Reader(userId, Nothing)
                While dr.Read()
                    ' Each row carries one group's bitmasks, and Or merges them bit by bit. For
                    ' example, one group with Usage1 = 5 (binary 101) and another with 3 (011)
                    ' yield 7 (111), so a right granted by any group is kept and none is removed
                    ' by a later row.
                    userPermission.Usage(0) = userPermission.Usage(0) Or MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of Long)(dr, "Usage1")
                    userPermission.Usage(1) = userPermission.Usage(1) Or MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of Long)(dr, "Usage2")
                    userPermission.Usage(2) = userPermission.Usage(2) Or MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of Long)(dr, "Usage3")
                    userPermission.Usage(3) = userPermission.Usage(3) Or MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of Long)(dr, "Usage4")
                    userPermission.Usage(4) = userPermission.Usage(4) Or MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of Long)(dr, "Usage5")
                    userPermission.Usage(5) = userPermission.Usage(5) Or MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of Long)(dr, "Usage6")
                    userPermission.Usage(6) = userPermission.Usage(6) Or MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of Long)(dr, "Usage7")
                    userPermission.Usage(7) = userPermission.Usage(7) Or MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of Long)(dr, "Usage8")
                    userPermission.Usage(8) = userPermission.Usage(8) Or MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of Long)(dr, "Usage9")
                    userPermission.Usage(9) = userPermission.Usage(9) Or MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of Long)(dr, "Usage10")
                    userPermission.Usage(10) = userPermission.Usage(10) Or MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of Long)(dr, "Usage11")

                    ' Mobile and web-service columns go into the same Usage array, at the slots
                    ' named by Permission.Tab rather than fixed positions, and are merged with the
                    ' same Or.
                    userPermission.Usage(Permission.Tab.Booking_Borrowing) = userPermission.Usage(Permission.Tab.Booking_Borrowing) Or MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of Long)(dr, "MobileUsage1")
                    userPermission.Usage(Permission.Tab.Booking_CreditCard) = userPermission.Usage(Permission.Tab.Booking_CreditCard) Or MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of Long)(dr, "MobileUsage2")
                    userPermission.Usage(Permission.Tab.Booking_Cash) = userPermission.Usage(Permission.Tab.Booking_Cash) Or MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of Long)(dr, "MobileUsage3")
                    userPermission.Usage(Permission.Tab.Infrastructure_Web_Service_Configuration) = userPermission.Usage(Permission.Tab.Infrastructure_Web_Service_Configuration) Or MMS.Utilities.MxDataUtility.TryGetValueFromReader(Of Long)(dr, "WebServiceUsage1")

                    ' 0 is the fallback passed to LongValue; the Contains check keeps each group
                    ' id once even if the query returns several rows for the same group.
                    Dim groupId As Long = MMS.Utilities.MxDataUtility.LongValue(dr.Item("GroupId"), 0)
                    If Not userPermission.GroupIds.Contains(groupId) Then
                        userPermission.GroupIds.Add(groupId)
                    End If
                End While
            End Using
        Catch ex As Exception
            ' HandleException applies the named policy, and a True result means the policy asks
            ' for a rethrow; Throw keeps the original stack trace. Otherwise the error is absorbed
            ' and the method returns whatever permissions were merged before the failure.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return userPermission
    End Function

    Public Shared Function Delete(ByVal groupUserID As Long) As Integer
        Dim rc As Integer = -1
        Try
            ' The membership is read before deleting because afterwards the row is gone, and the
            ' audit entry needs its group and user ids.
            Dim existingGroupUser As GroupUser = GetByGroupUserID(groupUserID)
            rc = qryMMSGroupUser_Delete(groupUserID, Nothing, 0, False)
            ' rc is the count reported by the delete, so the audit is written only when a row was
            ' actually removed. A swallowed error leaves rc at -1 and skips the audit.
            If rc > 0 Then
                Call AuditGroupUserAction(existingGroupUser.GroupID, existingGroupUser.UserID, GroupAction.Deleted)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return rc
    End Function

    Public Shared Function Insert(ByVal userID As Long, ByVal groupID As Long) As Integer
        Dim rc As Integer = -1
        Try
            ' Same shape as Delete: the audit runs only on a positive count, and -1 is returned if
            ' the policy absorbs an error.
            rc = qryMMSGroupUser_Insert(userID, groupID, Nothing, 0, False)
            If rc > 0 Then
                Call AuditGroupUserAction(groupID, userID, GroupAction.Inserted)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return rc
    End Function

    ''' <summary>
    ''' Returns the number of users in the given group.
    ''' </summary>
    ''' <param name="groupID">[in] Database ID.</param>
    Public Shared Function NumberOfUsersInGroup(ByVal groupID As Long) As Integer
        Dim ds As DataSet = Nothing
        Try
            ds = qryMMSGroupUser_NumberInGroup(groupID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' The count is read from the first column of the first row, and a result without rows
        ' gives 0.
        If ServicesUtility.DataSetHasRows(ds) Then
            Return CInt(ds.Tables(0).Rows(0)(0))
        Else
            Return 0
        End If
    End Function

    Public Shared Function ListByUserID(ByVal userID As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = qryMMSGroupUser_ListByUserID(userID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Callers receive Nothing rather than an invalid DataSet, so they must test for Nothing
        ' before using the result.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function ListGroupUserByUserID(ByVal userID As Long) As GroupUserList
        Dim result As GroupUserList = Nothing
        Try
            ' The list is built from the whole reader inside the Using block, so the reader is
            ' closed before the list is returned.
            Using dr As IDataReader = qryMMSGroupUser_ListByUserID_Reader(userID, Nothing)
                result = New GroupUserList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function IsUserInAGroup(ByVal user As BusinessUser, ByVal groupIds As List(Of Long)) As Boolean
        ' The ids pass through SplitIds with a comma separator, and the query receives the result
        ' as a single argument together with the user id.
        Dim groupList = MMS.Utilities.General.SplitIds(groupIds, ",")
        Dim isInGroup As Boolean

        ' A missing user is reported as not in any group without running the query.
        If user Is Nothing Then
            Return False
        End If

        Try
            ' isInGroup is filled by the query as an output value; it stays False if the call
            ' fails and the policy absorbs the error.
            Call qryMMSGroupUser_IsUserInGroup(user.UserID, groupList, isInGroup, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return isInGroup
    End Function

    Public Shared Function Find(ByVal userID As Long, ByVal groupID As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = qryMMSGroupUser_Find(userID, groupID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Like ListByUserID, this returns Nothing when the result set is not valid.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetByGroupUserID(ByVal groupUserId As Long) As GroupUser
        Dim result As GroupUser = Nothing
        Try
            Using dr As IDataReader = qryMMSGroupUser_GetByGroupUserId_Reader(groupUserId, Nothing)
                ' Only the first row is read, and a reader with no row leaves the result Nothing.
                If dr.Read Then
                    result = New GroupUser(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' NOTE -- we want this here because we have a requirement to perform this lookup only on users active on their
    ''' logon entity
    ''' </summary>
    ''' <param name="entityId"></param>
    ''' <returns>EmployeeList (not UserList) because we want active employies</returns>
    Public Shared Function GetUsersInFranchiseeGroupByEntityID(ByVal entityId As Long) As EmployeeList
        Dim employees As EmployeeList = Nothing
        Try
            ' The reader is consumed by the EmployeeList constructor and disposed right after.
            Using dr As IDataReader = qryMMSUser_GetUsersInFranchiseeGroupByEntityID_Reader(entityId, Nothing)
                employees = New EmployeeList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return employees
    End Function

    ''' <summary>
    ''' Determines the action that was taken and places an appropriate message in the audit table.
    ''' </summary>
    ''' <param name="groupId">[in] ID of the group.</param>
    ''' <param name="userId">[in] ID of the user having the action performed.</param>
    ''' <param name="action">[in] Action performed (Insert, Delete).</param>
    Private Shared Sub AuditGroupUserAction(ByVal groupId As Long, ByVal userId As Long, ByVal action As GroupAction)
        ' The group and user are loaded so the entry can show names next to ids, and the user's
        ' EntityID decides which entity the audit record belongs to.
        Dim groupObj As Group = GroupService.GetByGroupID(groupId)
        Dim user As BusinessUser = UserService.GetByUserID_Reader(userId)
        Dim auditEntry As AuditItem = Nothing
        Dim details As String = String.Empty

        ' Determine the action
        Select Case action
            ' Each GroupAction value has its own case; a value outside these cases leaves
            ' auditEntry Nothing, and then nothing is audited.
            Case GroupAction.Deleted
                details = String.Format("Deleted Security Group={0} (GroupID:{1}) for User={2} (UserID:{3})", groupObj.GroupName, _
                      groupObj.GroupID, user.DisplayName, userId)
                ' The event code and title differ per action, which lets audit records separate
                ' added memberships from removed ones.
                auditEntry = AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Security, AuditItem.AuditEvent.SecurityGroup_Deleted, "Security Group Deleted", details, user.EntityID, Nothing)
            Case GroupAction.Inserted
                details = String.Format("Inserted Security Group={0} (GroupID={1}) for User={2} (UserID:{3})", groupObj.GroupName, groupId, user.DisplayName, userId)
                auditEntry = AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Security, AuditItem.AuditEvent.SecurityGroup_Inserted, "Security Group Inserted", details, user.EntityID, Nothing)
        End Select
        If Not auditEntry Is Nothing Then
            ' Audit the action
            Call AuditService.Audit(New AuditableItem(auditEntry, Nothing), False, Nothing)
        End If
    End Sub

#End Region

#Region "Constants"
    ''' <summary>
    ''' Private to this class; it only picks the audit message and event for Insert and Delete.
    ''' </summary>
    Private Enum GroupAction
        Deleted
        Inserted
    End Enum
#End Region

End Class
