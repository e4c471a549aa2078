' Provides shared service methods that read and change financial groups, the sub-group links
' between a parent and a child group, the group members each group holds, and the type members
' that attach a group to a financial type with an operation, sort order, status, function and
' zone. Every call goes through FinancialGroupData, FinancialGroupRepository or an IoC-resolved
' IFinancialGroupRepository, and each single-step call hands exceptions to the "Service Policy"
' exception handler. The multi-step operations open one transaction and pass it to each helper, so
' the inserts or deletes commit together or are rolled back together. The helpers can also be
' called alone, with or without a transaction.
Imports Brinofen.Core.Services
Imports Brinofen.Data
Imports Brinofen.Data.Core.Interfaces.Financial
Imports Brinofen.BusinessObjects.CashManagement
Imports System.Data.SqlClient
Imports Brinofen.Common
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Namespace CashManagement
''' <summary>
''' Holds no instance state: every member is Shared, so the only thing multi-step calls share is the
''' SqlTransaction passed between them.
''' </summary>
Public Class FinancialGroupService

#Region "Enums"


#End Region

#Region "Constants"
#End Region

#Region "NonQuery Methods"

    '''<summary>Insert Financial Group After Existing One</summary>
    ''' <param name="previousFinancialGroupID">Existiing Financial Group After which we doing insert A NEW ONE or assign the one</param>
    ''' <param name="financialType">Entity for whitch we do insert</param>
    ''' <param name="financialGroupDescription"> Financial Group Description</param>
    '''<param name="financialGroupId">Newly Generated financial group Id</param>
    ''' <returns></returns>
    ''' <remarks>In case when we assign an Existing Financial Group for Another Financial Typ insertGroup parametr  s value will be false
    ''' then we won't need to create a new Financial Group we should just create a new memberType </remarks>
    ''' 
    Public Shared Function InsertFinancialGroupAfter(ByVal previousFinancialGroupID As Int16, ByVal financialType As BusinessObjects.CashManagement.FinancialType.Type, ByVal financialGroupDescription As String, ByRef financialGroupId As Int16, ByVal financialTypeMemberID As Int16, ByVal operationEnum As Byte, ByVal active As Boolean, ByVal financialStatus As Byte, ByVal functionEnum As Byte, ByVal zoneID As Integer, ByVal insertGroup As Boolean) As Boolean
        ' Stays True unless an exception reaches the Catch below, so the caller gets False only
        ' when something threw up to this level.
        Dim result As Boolean = True
        '02.19.14
        ' Added transaction object
        Dim transaction = DataUtility.BeginTransaction()
        Try
            ' The previous group is read with no transaction. If no row is found this is Nothing,
            ' and reading its properties below throws, which rolls back and returns False.
            Dim previousGroup = FinancialGroupService.GetFinancialGroupByID(previousFinancialGroupID)
            ' With insertGroup False the caller's financialGroupId already names an existing
            ' group, and only the links below are added for the new type.
            If insertGroup Then
                ' financialGroupId is passed ByRef, and whatever value it holds after this call is
                ' the ID used by the sub-group and type-member inserts that follow.
                InsertFinancialGroup(financialGroupDescription, financialGroupId, transaction)
            End If
            ' The new group joins the same parent as the group it follows. A top-level previous
            ' group, whose parent is the NULL_SHORT sentinel, gets no sub-group link.
            If previousGroup.ParentFinancialGroupID <> BusinessObject.NULL_SHORT Then
                InsertFinancialSubGroup(previousGroup.ParentFinancialGroupID, financialGroupId, transaction)
            End If
            ' The new type member sorts right after the previous group. For example, a previous
            ' SortOrder of 30 gives 40, which leaves the gaps of 10 used across this class.
            InsertFinancialTypeMember(financialType, financialGroupId, financialTypeMemberID, operationEnum, previousGroup.SortOrder + 10, active, financialStatus, functionEnum, zoneID, transaction)
            DataUtility.CommitTransaction(transaction)
        Catch ex As Exception
            ' The rollback runs only when an exception gets this far. A helper whose policy does
            ' not rethrow returns its -1 default instead, and the commit still goes ahead.
            DataUtility.RollbackTransaction(transaction)
            result = False
        End Try
        Return result
    End Function

    ''' <summary>Insert Financial Group With Specified Parent Group</summary>
    ''' <param name="financialType">Entity for whitch we do insert</param>
    ''' <param name="financialGroupDescription"> Financial Group Description</param>
    '''<param name="parentFinancialGroupID">Parent Financial Group </param>
    '''<param name="financialGroupId">Newly Generated financial group Id</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Shared Function InsertFinancialGroupWithParent(ByVal financialType As BusinessObjects.CashManagement.FinancialType.Type, ByVal financialGroupDescription As String, ByVal parentFinancialGroupID As Int16, ByRef financialGroupId As Int16, ByVal financialTypeMemberID As Int16, ByVal operationEnum As Byte, ByVal active As Boolean, ByVal financialStatus As Byte, ByVal functionEnum As Byte, ByVal zoneID As Integer, ByVal insertGroup As Boolean) As Boolean
        ' Stays True unless an exception reaches the Catch, in the same way as
        ' InsertFinancialGroupAfter.
        Dim result As Boolean = True
        '02.19.14
        ' Added transaction object
        Dim transaction = DataUtility.BeginTransaction()
        Try
            ' When insertGroup is False, financialGroupId must already hold the ID of an existing
            ' group to link under the parent.
            If insertGroup Then
                InsertFinancialGroup(financialGroupDescription, financialGroupId, transaction)
            End If
            ' Unlike InsertFinancialGroupAfter, the parent link is always created here, so
            ' parentFinancialGroupID is expected to be a real group and not the NULL_SHORT
            ' sentinel.
            InsertFinancialSubGroup(parentFinancialGroupID, financialGroupId, transaction)
            InsertFinancialTypeMember(financialType, financialGroupId, financialTypeMemberID, operationEnum, 10, active, financialStatus, functionEnum, zoneID, transaction) 'sort order is hardcoded 10 because this is the first member
            DataUtility.CommitTransaction(transaction)
        Catch ex As Exception
            DataUtility.RollbackTransaction(transaction)
            result = False
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Delete A Financial Group
    ''' </summary>
    ''' <param name="financialGroupID"></param>
    ''' <param name="financialTypeID"></param>
    ''' <param name="financialParentGroupID"></param>
    ''' <returns></returns> 
    ''' 
    ''' 
    Public Shared Function DeleteFinancialGroup(ByVal financialGroupID As Int16, ByVal financialTypeID As Int16, ByVal financialParentGroupID As Int16) As Boolean
        ' Becomes False only when an exception reaches the Catch, after the transaction has been
        ' rolled back.
        Dim result As Boolean = True

        '02.19.14
        ' Added transaction object
        Dim transaction = DataUtility.BeginTransaction()

        Try
            ' Removes only this type's attachment first, so the count further down reflects the
            ' attachments that other types still hold.
            DeleteFinancialTypeMemberByTypeGroup(financialTypeID, financialGroupID, transaction)
            ' A top-level group has NULL_SHORT as its parent, so there is no sub-group link to
            ' remove.
            If financialParentGroupID <> BusinessObject.NULL_SHORT Then
                DeleteFinancialSubGroup(financialParentGroupID, financialGroupID, transaction)
            End If
            ' The group's members are deleted unconditionally, before it is known whether the
            ' group row itself will be kept.
            DeleteFinancialGroupMemberByFinancialGroup(financialGroupID, transaction)
            ' The count runs inside the same transaction, so it already sees the type-member
            ' delete above. For example, if two types used the group and one is removed here, the
            ' count is 1 and the group row stays.
            If CountFinancialTypeMemberByFinancialGroupID(financialGroupID, transaction) = 0 Then 'if it has no assignment to type and type member, the current group will be deleted
                ' With two arguments this resolves to the Int16 overload further down that returns
                ' a row count, not to this three-argument method.
                DeleteFinancialGroup(financialGroupID, transaction)
            End If
            DataUtility.CommitTransaction(transaction)
        Catch ex As Exception
            DataUtility.RollbackTransaction(transaction)
            result = False
        End Try

        Return result
    End Function


    ''' <summary>
    ''' Change sort order of assigned financial group to financial type
    ''' </summary>
    ''' <param name="financialTypeMember1"></param>
    ''' <param name="financialTypeMember2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ChangeFinancialGroupSortOrder(ByVal financialTypeMember1 As FinancialTypeMember, ByVal financialTypeMember2 As FinancialTypeMember) As Boolean
        ' Stays True when either member is Nothing; in that case nothing is swapped or written.
        Dim result As Boolean = True

        '02.19.14
        ' Added transaction object

        If financialTypeMember1 IsNot Nothing AndAlso financialTypeMember2 IsNot Nothing Then
            ' The transaction is opened only after both arguments are known to be non-null, so a
            ' null argument never starts one.
            Dim transaction = DataUtility.BeginTransaction()
            'switch sortOrder, then update each group
            Dim temp As Int16 = financialTypeMember1.SortOrder
            ' The swap is made on the caller's objects and is undone if an update then fails.
            ' For example, sort orders 10 and 20 become 20 and 10.
            financialTypeMember1.SortOrder = financialTypeMember2.SortOrder
            financialTypeMember2.SortOrder = temp

            Try
                UpdateFinancialTypeMember(financialTypeMember1, transaction)
                UpdateFinancialTypeMember(financialTypeMember2, transaction)
                DataUtility.CommitTransaction(transaction)
            Catch ex As Exception
                DataUtility.RollbackTransaction(transaction)
                ' The restore order matters. financialTypeMember1 still holds the swapped value,
                ' which is member 2's original, so it is copied back first and then temp returns
                ' member 1's own. With 10 and 20, the swapped 20 and 10 become 10 and 20 again.
                financialTypeMember2.SortOrder = financialTypeMember1.SortOrder
                financialTypeMember1.SortOrder = temp
                result = False
            End Try
        End If

        Return result
    End Function


    ''' <summary>
    ''' Get assigned financial group to financial type
    ''' </summary>
    ''' <param name="financialGroupID"></param>
    ''' <param name="financialTypeID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetFinancialTypeMemberByID(ByVal financialGroupID As Int16, ByVal financialTypeID As Byte, Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.CashManagement.FinancialTypeMember
        ' Returns Nothing when no row matches, or when the policy swallows an exception.
        Dim result As FinancialTypeMember = Nothing
        Try
            Using dataReader As IDataReader = FinancialGroupData.qryMMSFinancialTypeMember_GetByFinancialGroupID_Reader(financialGroupID, financialTypeID, transaction)
                ' Only the first row is used; any further rows the reader returns are ignored.
                If dataReader.Read Then
                    result = New FinancialTypeMember(dataReader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Reads through a separate "GetExisting" query but otherwise behaves like
    ''' GetFinancialTypeMemberByID: it uses only the first row and returns Nothing when no row
    ''' matches or the policy swallows an exception.
    ''' </summary>
    Public Shared Function GetExistingFinancialTypeMemberByID(ByVal financialGroupID As Int16, ByVal financialTypeID As Byte, Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.CashManagement.FinancialTypeMember
        Dim result As FinancialTypeMember = Nothing
        Try
            Using dataReader As IDataReader = FinancialGroupData.qryMMSFinancialTypeMember_GetExistingByFinancialGroupID_Reader(financialGroupID, financialTypeID, transaction)
                If dataReader.Read Then
                    result = New FinancialTypeMember(dataReader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' List the financial group id and description by id
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetFinancialGroupByID(ByVal financialGroupID As Int16, Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.CashManagement.FinancialGroupHierarchy
        ' Used by InsertFinancialGroupAfter to find the parent and sort order of the group to
        ' insert after. It can run inside a caller's transaction.
        Dim result As FinancialGroupHierarchy = Nothing
        Try
            Using dataReader As IDataReader = FinancialGroupData.qryMMSFinancialGroups_GetByFinancialGroupID_Reader(financialGroupID, transaction)
                If dataReader.Read Then
                    ' The object is built from the reader's current row, so Read must succeed
                    ' first; an empty result leaves Nothing.
                    result = New FinancialGroupHierarchy(dataReader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' List the financial group id and description 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ListFinancialGroups(ByVal financialTypeEnum As Int16) As BusinessObjects.CashManagement.FinancialGroupHierarchyList
        ' Yields Nothing only when the policy swallows an exception; otherwise the list is built
        ' from whatever rows come back, including none.
        Dim result As FinancialGroupHierarchyList = Nothing
        Try
            Using dataReader As IDataReader = FinancialGroupData.qryMMSFinancialGroups_ListFinancialGroups_Reader(financialTypeEnum)
                ' The list consumes the reader inside its constructor, because the Using block
                ' disposes the reader as soon as this statement ends.
                result = New FinancialGroupHierarchyList(dataReader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns the first group the name query returns for this financial type enum, or Nothing when
    ''' none matches.
    ''' </summary>
    Public Shared Function GetByFinancialGroupName(ByVal financialTypeEnum As Int16, ByVal financialGroupName As String) As BusinessObjects.CashManagement.FinancialGroupHierarchy
        Dim result As FinancialGroupHierarchy = Nothing
        Try
            Using dataReader As IDataReader = FinancialGroupData.qryMMSFinancialGroups_GetByFinancialGroupsName_Reader(financialTypeEnum, financialGroupName)
                If dataReader.Read Then
                    result = New FinancialGroupHierarchy(dataReader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

#End Region

#Region "Non Query Methods"

    ''' <summary>
    ''' List the financial group id and description that has not been assigned yet to a type
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ListExistingFinancialGroups(ByVal financialTypeEnum As Int16) As BusinessObjects.CashManagement.FinancialGroupHierarchyList
        ' Follows the same pattern as ListFinancialGroups but reads the "ListExisting" query, and
        ' the list is built fully before the reader is disposed.
        Dim result As FinancialGroupHierarchyList = Nothing
        Try
            Using dataReader As IDataReader = FinancialGroupData.qryMMSFinancialGroups_ListExistingFinancialGroups_Reader(financialTypeEnum)
                result = New FinancialGroupHierarchyList(dataReader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The overload called by the three-argument DeleteFinancialGroup. It returns the data layer's
    ''' result, or -1 when the policy swallows an exception.
    ''' </summary>
    Public Shared Function DeleteFinancialGroup(ByVal financialGroupID As Int16, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = FinancialGroupData.qryMMSFinancialGroups_DeleteFinancialGroup(financialGroupID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' financialGroupID is ByRef so the data layer call can write back the group's ID. The insert
    ''' methods in InsertFinancialGroupAfter and InsertFinancialGroupWithParent rely on that
    ''' variable afterwards.
    ''' </summary>
    Public Shared Function InsertFinancialGroup(ByVal description As String, ByRef financialGroupID As Int16, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = FinancialGroupData.qryMMSFinancialGroups_InsertFinancialGroup(description, financialGroupID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Unpacks the object into UpdateFinancialTypeMembers, which does the exception handling. A
    ''' Nothing argument throws here, with no policy around it.
    ''' </summary>
    Public Shared Function UpdateFinancialTypeMember(ByVal financialTypeMember As BusinessObjects.CashManagement.FinancialTypeMember, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        ' Every stored column is written from the object, so the caller must load all fields, not
        ' just SortOrder, as ChangeFinancialGroupSortOrder does before swapping.
        With financialTypeMember
            result = UpdateFinancialTypeMembers(.FinancialTypeMemberID, .FinancialTypeID, .FinancialGroupID, .OperationEnum, .SortOrder, .Active, .Status, .FunctionEnum, .ZoneID, transaction)
        End With
        Return result
    End Function

    ''' <summary>
    ''' Changes a group's description by ID and returns the data layer's result, or -1 when the
    ''' policy swallows an exception.
    ''' </summary>
    Public Shared Function UpdateFinancialGroup(ByVal financialGroupID As Int16, ByVal description As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = FinancialGroupData.qryMMSFinancialGroups_UpdateFinancialGroup(financialGroupID, description, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Removes the single link between this parent and child; neither group row is deleted.
    ''' </summary>
    Public Shared Function DeleteFinancialSubGroup(ByVal parentFinancialGroupID As Int16, ByVal childFinancialGroupID As Int16, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = FinancialGroupData.qryMMSFinancialSubGroup_Delete(parentFinancialGroupID, childFinancialGroupID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Creates the parent-to-child link used when building the group hierarchy; both IDs must name
    ''' existing groups.
    ''' </summary>
    Public Shared Function InsertFinancialSubGroup(ByVal parentFinancialGroupID As Int16, ByVal childFinancialGroupID As Int16, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = FinancialGroupData.qryMMSFinancialSubGroup_Insert(parentFinancialGroupID, childFinancialGroupID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Delegates by the member's ID only; the other fields of the object play no part.
    ''' </summary>
    Public Shared Function DeleteFinancialGroupMember(ByVal financialGroupMember As FinancialGroupMemberDetail, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Return DeleteFinancialGroupMember(financialGroupMember.FinancialGroupMemberID, transaction)
    End Function

    ''' <summary>
    ''' Returns -1 when the policy swallows an exception, and otherwise whatever the data layer
    ''' reports.
    ''' </summary>
    Public Shared Function DeleteFinancialGroupMember(ByVal financialGroupMemberID As Int16, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = FinancialGroupData.qryMMSFinancialGroupMember_Delete(financialGroupMemberID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Deletes every member of the group in one call. The three-argument DeleteFinancialGroup calls
    ''' it inside its transaction.
    ''' </summary>
    Public Shared Function DeleteFinancialGroupMemberByFinancialGroup(ByVal financialGroupID As Int16, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = FinancialGroupData.qryMMSFinancialGroupMember_DeleteByFinancialGroup(financialGroupID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    Public Shared Function InsertFinancialGroupMember(ByVal financialGroupMember As FinancialGroupMemberDetail, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        With financialGroupMember
            ' The single category ID goes into exactly one of four typed columns, chosen by member
            ' type, and the other three get their NULL sentinels. For a PettyCashType member with
            ' category 7, only pettyCashTypeID is 7. A type matching none of the four gives all
            ' sentinels. CType throws OverflowException if the ID doesn't fit the narrower type.
            Return InsertFinancialGroupMember(.FinancialGroupID,
                                              .CalculationOptionEnum,
                                              If(.FinancialGroupMemberTypeID = MemberType.PaymentType, CType(.FinancialGroupMemberCategoryID, Int16), BusinessObject.NULL_SHORT),
                                              If(.FinancialGroupMemberTypeID = MemberType.ControlInfoGroup, .FinancialGroupMemberCategoryID, BusinessObject.NULL_LONG),
                                              If(.FinancialGroupMemberTypeID = MemberType.PettyCashType, CType(.FinancialGroupMemberCategoryID, Int32), BusinessObject.NULL_INT),
                                              If(.FinancialGroupMemberTypeID = MemberType.CashDepositFinancialTypes, CType(.FinancialGroupMemberCategoryID, Int16), BusinessObject.NULL_SHORT),
                                              .FinancialGroupMemberID, transaction)
        End With
    End Function

    ''' <summary>
    ''' calculationOptionEnum and financialGroupMemberID are ByRef. When the caller passes object
    ''' properties, as the overload above does, Visual Basic copies any changed value back into
    ''' those properties after the call.
    ''' </summary>
    Public Shared Function InsertFinancialGroupMember(ByVal financialGroupID As Int16, ByRef calculationOptionEnum As Byte, ByVal paymentTypeID As Int16, ByVal controlInfoID As Int64, ByVal pettyCashTypeID As Int32, ByVal cashDepositFinancialTypeID As Int16, ByRef financialGroupMemberID As Int16, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = FinancialGroupData.qryMMSFinancialGroupMember_Insert(financialGroupID, calculationOptionEnum, paymentTypeID, controlInfoID, pettyCashTypeID, cashDepositFinancialTypeID, financialGroupMemberID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Uses the same member-type mapping as InsertFinancialGroupMember, so only the column matching
    ''' FinancialGroupMemberTypeID gets the category ID and the others get NULL sentinels.
    ''' </summary>
    Public Shared Function UpdateFinancialGroupMember(ByVal financialGroupMember As FinancialGroupMemberDetail, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        With financialGroupMember
            Return UpdateFinancialGroupMember(.FinancialGroupMemberID,
                                            .FinancialGroupID,
                                            .CalculationOptionEnum,
                                            If(.FinancialGroupMemberTypeID = MemberType.PaymentType, CType(.FinancialGroupMemberCategoryID, Int16), BusinessObject.NULL_SHORT),
                                            If(.FinancialGroupMemberTypeID = MemberType.ControlInfoGroup, .FinancialGroupMemberCategoryID, BusinessObject.NULL_LONG),
                                            If(.FinancialGroupMemberTypeID = MemberType.PettyCashType, CType(.FinancialGroupMemberCategoryID, Int32), BusinessObject.NULL_INT),
                                            If(.FinancialGroupMemberTypeID = MemberType.CashDepositFinancialTypes, CType(.FinancialGroupMemberCategoryID, Int16), BusinessObject.NULL_SHORT),
                                            transaction)
        End With
    End Function

    ''' <summary>
    ''' Writes every column of the member row by ID, so any typed column passed as a sentinel is
    ''' stored that way.
    ''' </summary>
    Public Shared Function UpdateFinancialGroupMember(ByVal financialGroupMemberID As Int16, ByVal financialGroupID As Int16, ByRef calculationOptionEnum As Byte, ByVal paymentTypeID As Int16, ByVal controlInfoID As Int64, ByVal pettyCashTypeID As Int32, ByVal cashDepositFinancialTypeID As Int16, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = FinancialGroupData.qryMMSFinancialGroupMember_Update(financialGroupMemberID, financialGroupID, calculationOptionEnum, paymentTypeID, controlInfoID, pettyCashTypeID, cashDepositFinancialTypeID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

#End Region

#Region "Query methods"

    ''' <summary>
    ''' The detail list is built in full from the reader before the Using block disposes it; the
    ''' result is Nothing only when the policy swallows an exception.
    ''' </summary>
    Public Shared Function ListFinancialGroupMembers(ByVal financialGroupID As Int16) As FinancialGroupMemberDetailList
        Dim result As FinancialGroupMemberDetailList = Nothing
        Try
            Using dataReader As IDataReader = FinancialGroupData.qryMMSFinancialGroupMember_ListByFinancialGroup_Reader(financialGroupID)
                result = New FinancialGroupMemberDetailList(dataReader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Lists group members filtered by financial type enum and petty cash type ID. It can run in a
    ''' caller's transaction so that uncommitted changes are visible.
    ''' </summary>
    Public Shared Function ListFinancialGroupMembersByPettyCashTypeID(ByVal financialTypeEnum As Int16, ByVal pettyCashTypeID As Int32, Optional ByVal transaction As SqlTransaction = Nothing) As FinancialGroupMemberList
        Dim result As FinancialGroupMemberList = Nothing
        Try
            Using dataReader As IDataReader = FinancialGroupData.qryMMSFinancialGroupMember_ListByPettyCashTypeID_Reader(financialTypeEnum, pettyCashTypeID, transaction)
                result = New FinancialGroupMemberList(dataReader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Starts at 0, so if the policy swallows an exception the method reports False, meaning no
    ''' match.
    ''' </summary>
    Public Shared Function CheckFinancialGroupMemberExist(ByVal financialGroupID As Int16, ByVal paymentTypeID As Int16, ByVal controlInfoID As Int64, ByVal pettyCashTypeID As Int32, ByVal cashDepositFinancialTypeID As Int16, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        Dim counter As Integer = 0
        Try
            counter = FinancialGroupData.qryMMSFinancialGroupMember_CheckExist_Scalar(financialGroupID, paymentTypeID, controlInfoID, pettyCashTypeID, cashDepositFinancialTypeID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' Any positive count means a match exists; for example, a count of 2 duplicate rows still
        ' gives True.
        Return (counter > 0)

    End Function

    ''' <summary>
    ''' Removes one type member by its own ID, unlike DeleteFinancialTypeMemberByTypeGroup, which
    ''' selects by type and group.
    ''' </summary>
    Public Shared Function DeleteFinancialTypeMember(ByVal financialTypeMemberID As Int16, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = FinancialGroupData.qryMMSFinancialTypeMember_Delete(financialTypeMemberID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Removes the attachment of one group to one financial type. Other types linked to the same
    ''' group are not touched.
    ''' </summary>
    Public Shared Function DeleteFinancialTypeMemberByTypeGroup(ByVal financialTypeID As Int16, ByVal financialGroupID As Int16, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = FinancialGroupData.qryMMSFinancialTypeMember_DeleteByTypeGroup(financialTypeID, financialGroupID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' financialTypeMemberID is ByRef and is passed last to the data layer, which can write the new
    ''' member's ID back through it.
    ''' </summary>
    Public Shared Function InsertFinancialTypeMember(ByVal financialTypeID As Int16, ByVal financialGroupID As Int16, ByRef financialTypeMemberID As Int16, ByVal operationEnum As Byte, ByVal SortOrder As Int16, ByVal active As Boolean, ByVal status As Byte, ByVal functionEnum As Byte, ByVal zoneID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = FinancialGroupData.qryMMSFinancialTypeMember_Insert(financialTypeID, financialGroupID, operationEnum, SortOrder, active, status, functionEnum, zoneID, financialTypeMemberID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Called by UpdateFinancialTypeMember. It rewrites every column of the type member row
    ''' identified by financialTypeMemberID.
    ''' </summary>
    Public Shared Function UpdateFinancialTypeMembers(ByVal financialTypeMemberID As Int16, ByVal financialTypeID As Int16, ByVal financialGroupID As Int16, ByVal operationEnum As Byte, ByVal SortOrder As Int16, ByVal active As Boolean, ByVal status As Byte, ByVal functionEnum As Byte, ByVal zoneID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            result = FinancialGroupData.qryMMSFinancialTypeMember_Update(financialTypeMemberID, financialTypeID, financialGroupID, operationEnum, SortOrder, active, status, functionEnum, zoneID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    Public Shared Function CountFinancialTypeMemberByFinancialGroupID(ByVal financialGroupID As Int16, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' Held as Int16 and widened on return, so a count above Int16.MaxValue would throw on
        ' assignment. A swallowed exception returns 0, which lets the three-argument
        ' DeleteFinancialGroup remove the group row.
        Dim counter As Int16 = 0
        Try
            counter = FinancialGroupData.qryMMSFinancialTypeMember_CountByFinancialGroupID_Scalar(financialGroupID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return counter
    End Function

    Public Shared Function ListAllFinancialTypes() As DataSet
        Dim result As DataSet = Nothing

        Dim dataSet As DataSet = Nothing
        Try
            dataSet = FinancialGroupData.qryMMSFinancialType_List()
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' The DataSet is returned only when ServicesUtility.DataSetValid accepts it; any other
        ' result, or a swallowed exception, gives Nothing.
        If Not ServicesUtility.DataSetValid(dataSet) Then
            result = Nothing
        Else
            result = dataSet
        End If
        Return result
    End Function

    ''' <summary>
    ''' The list is filled from the reader inside the Using block and is Nothing only when the
    ''' policy swallows an exception.
    ''' </summary>
    Public Shared Function GetLinkedGroupsByBankingClose(ByVal financialTypeID As Int16, ByVal bankingCloseID As Int64) As FinancialLinkedGroupsList
        Dim result As FinancialLinkedGroupsList = Nothing
        Try
            Using dataReader As IDataReader = FinancialGroupData.qryMMSFinancialGroups_GetByTypeAndBankingClose_Reader(financialTypeID, bankingCloseID)
                result = New FinancialLinkedGroupsList(dataReader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Same as GetLinkedGroupsByBankingClose, except that the rows are filtered by cash deposit ID.
    ''' </summary>
    Public Shared Function GetLinkedGroupsByCashDeposit(ByVal financialTypeID As Int16, ByVal cashDepositID As Int64) As FinancialLinkedGroupsList
        Dim result As FinancialLinkedGroupsList = Nothing
        Try
            Using dataReader As IDataReader = FinancialGroupData.qryMMSFinancialGroups_GetByTypeAndCashDeposit_Reader(financialTypeID, cashDepositID)
                result = New FinancialLinkedGroupsList(dataReader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Reads the first row of the "UpdateFromExisting" query as a FinancialGroupHierarchy, or
    ''' Nothing when it returns no rows.
    ''' </summary>
    Public Shared Function SelectExistingFinancialTypeMember(ByVal financialTypeID As Int16, ByVal financialGroupID As Int16, Optional ByVal transaction As SqlTransaction = Nothing) As FinancialGroupHierarchy
        Dim result As FinancialGroupHierarchy = Nothing
        Try
            Using dataReader As IDataReader = FinancialGroupData.qryMMSFinancialTypeMember_UpdateFromExisting_Reader(financialTypeID, financialGroupID, transaction)
                If dataReader.Read Then
                    result = New FinancialGroupHierarchy(dataReader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Uses FinancialGroupRepository instead of FinancialGroupData, and applies the same
    ''' DataSetValid check, returning Nothing when the check fails.
    ''' </summary>
    Public Shared Function ListFinancialGroupByTypeEntityDate(ByVal financialTypeEnum As Int16, ByVal entityId As Int64, businessDate As Date) As DataSet
        Dim result As DataSet = Nothing

        Dim dataSet As DataSet = Nothing
        Try
            dataSet = Data.Core.Financial.FinancialGroupRepository.FinancialGroup_ListByTypeEntityDate(financialTypeEnum, entityId, businessDate)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        If Not ServicesUtility.DataSetValid(dataSet) Then
            result = Nothing
        Else
            result = dataSet
        End If
        Return result
    End Function

    ''' <summary>
    ''' Follows the same repository call and DataSetValid pattern as
    ''' ListFinancialGroupByTypeEntityDate.
    ''' </summary>
    Public Shared Function ListAllByFinancialTypeGroupsByFinancialTypeEnum(financialTypeEnum As Int16) As DataSet
        Dim result As DataSet = Nothing

        Dim dataSet As DataSet = Nothing
        Try
            dataSet = Data.Core.Financial.FinancialGroupRepository.FinancialTypeGroup_ListAllByFinancialType(financialTypeEnum)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        If Not ServicesUtility.DataSetValid(dataSet) Then
            result = Nothing
        Else
            result = dataSet
        End If
        Return result
    End Function

    Public Shared Function SelectCreditTipsFinancialTypeMember() As FinancialTypeMember
        ' The repository is resolved from the IoC container on each call, and there is no
        ' exception policy here, so errors go straight to the caller.
        Dim creditTipsMembers = IoC.Resolve(Of IFinancialGroupRepository).ListCreditTipsFinancialTypeMember()
        ' Only the first credit-tips type member is returned; an empty list gives Nothing.
        If creditTipsMembers.Count > 0 Then
            Return creditTipsMembers(0)
        Else
            Return Nothing
        End If
    End Function

#End Region


#Region "Methods"

#End Region

#Region "Utility"

#End Region

End Class
End Namespace
