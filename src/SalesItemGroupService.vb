' Manages sales item groups through SalesItemGroupData and POS departments through
' SalesItemsRepository, covering listing, lookup, insert and update. Each query is wrapped so that
' exceptions go to the "Service Policy" handler and are rethrown only when it asks. DataSet
' results that fail ServicesUtility.DataSetValid come back as Nothing. Group inserts return the
' new ID read from the first row, and group updates return True only for a positive row count. POS
' department inserts and updates pass the repository's integer straight through.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports MMS.Utilities
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Core.Administration
Imports Brinofen.Services.Interfaces.Administration.Data
Imports Brinofen.Services.Interfaces.Administration

Public Class SalesItemGroupService

  Public Shared Function ListAllSalesItemGroups() As SalesItemGroupList
    Dim rslt As SalesItemGroupList = Nothing
    Try
      Using reader = Brinofen.Data.SalesItemGroupData.qryMMSSalesItemGroup_ListAll_Reader(Nothing)
        ' Builds a typed list from the reader, unlike ListAll, which returns the raw DataSet. The
        ' Using block closes the reader after the list is built.
        rslt = New SalesItemGroupList(reader)
      End Using

    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return rslt
  End Function


  Public Shared Function ListAll() As DataSet
    Dim dset As DataSet = Nothing
    Try
      dset = Brinofen.Data.SalesItemGroupData.qryMMSSalesItemGroup_ListAll("table0", Nothing, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    ' Callers get Nothing both for an invalid result and for an exception that the policy
    ' swallowed.
    If ServicesUtility.DataSetValid(dset) Then
      Return dset
    End If
    Return Nothing
  End Function

  Public Shared Function ListAllExclude() As DataSet
    Dim dset As DataSet = Nothing
    Try
      ' Same contract as ListAll; the exclusion itself is decided by the query.
      dset = Brinofen.Data.SalesItemGroupData.qryMMSSalesItemGroup_ListAll_Exclude("table0", Nothing, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    If ServicesUtility.DataSetValid(dset) Then
      Return dset
    End If
    Return Nothing
  End Function

  Public Shared Function InsertImport(salesItemGroup As String, description As String) As Long
    Dim result As Long
    Dim dset As DataSet = Nothing
    Try
      dset = Brinofen.Data.SalesItemGroupData.qryMMSSalesItemGroup_InsertAndGetID(salesItemGroup, description, "table0", Nothing, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    ' The new group's ID is the first column of the first row, or 0 when no row is returned.
    Dim row As DataRow = ServicesUtility.GetFirstRow(dset)
    If row Is Nothing Then
      result = 0
      Return result
    End If
    result = MxDataUtility.LongValue(row.Item(0), 0)
    Return result
  End Function

  Public Shared Function InsertImport(group As CustomIDMappedSalesItemGroupImport) As Long
    With group
      ' Passes only the name and description on, so any other fields of the import object are not
      ' stored by this insert.
      Return InsertImport(.SalesItemGroup, .Description)
    End With
  End Function

  Public Shared Function Update(group As CustomIDMappedSalesItemGroupImport) As Boolean
    Dim rslt As Integer = -1
    Try
      With group
        rslt = Brinofen.Data.SalesItemGroupData.qryMMSSalesItemGroup_Update(.SalesItemGroupID, .SalesItemGroup, .Description, Nothing, 0, False)
      End With
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    ' Zero rows or the -1 default left by a swallowed exception both give False.
    If rslt <= 0 Then
      Return False
    End If
    Return True
  End Function

  Public Shared Function Update(group As SalesItemGroup) As Boolean
    Dim rslt As Integer = -1
    Try
      With group
        ' Same query and result rule as the import overload, taking the same three fields from a
        ' SalesItemGroup.
        rslt = Brinofen.Data.SalesItemGroupData.qryMMSSalesItemGroup_Update(.SalesItemGroupID, .SalesItemGroup, .Description, Nothing, 0, False)
      End With
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    If rslt <= 0 Then
      Return False
    End If
    Return True
  End Function

  Public Shared Function GetSalesItemGroupBySalesItemGroup(salesItemGroup As String) As SalesItemGroup
    Dim rslt As SalesItemGroup = Nothing
    Try
      ' Looks the group up by its text value, not its ID, and returns only the first match. It
      ' returns Nothing when nothing matches.
      Using reader = Brinofen.Data.SalesItemGroupData.qryMMSSalesItemGroup_GetBySalesItemGroup_Reader(salesItemGroup, Nothing)
        If reader.Read Then
          rslt = New SalesItemGroup(reader, True)
        End If
      End Using
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return rslt
  End Function

  Public Shared Function FindItemInSalesItemGroup(id As Long, group As String) As DataSet
    Dim dset As DataSet = Nothing
    Try
      ' Both id and group are handed to the repository unchanged; what counts as a match is
      ' decided there.
      dset = Brinofen.Data.Core.Administration.SalesItemsRepository.qryMMSSalesItemGroup_FindItem(id, group)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    If ServicesUtility.DataSetValid(dset) Then
      Return dset
    End If
    Return Nothing
  End Function

  Public Shared Function FindItemInPosDepartment(id As Long, name As String) As DataSet
    Dim dset As DataSet = Nothing
    Try
      dset = Brinofen.Data.Core.Administration.SalesItemsRepository.qryMMSPosDepartment_FindItem(id, name)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    If ServicesUtility.DataSetValid(dset) Then
      Return dset
    End If
    Return Nothing
  End Function

  Public Shared Function PosDepartment_Update(id As Long, name As String) As Integer
    Dim rslt As Integer = -1
    Try
      ' Unlike the group Update methods, this returns the raw integer rather than a Boolean, with
      ' -1 when the policy swallows an exception.
      rslt = Brinofen.Data.Core.Administration.SalesItemsRepository.PosDepartment_Update(id, name)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return rslt
  End Function

  Public Shared Function FindItemAnyInSalesItemGroup(group As String) As DataSet
    Dim dset As DataSet = Nothing
    Try
      ' Searches by the group text alone, with no id.
      dset = Brinofen.Data.Core.Administration.SalesItemsRepository.SalesItemGroup_FindItemAny(group)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    If ServicesUtility.DataSetValid(dset) Then
      Return dset
    End If
    Return Nothing
  End Function

  Public Shared Function FindItemAnyInPosDepartment(group As String) As DataSet
    Dim dset As DataSet = Nothing
    Try
      dset = Brinofen.Data.Core.Administration.SalesItemsRepository.PosDepartment_FindItemAny(group)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    If ServicesUtility.DataSetValid(dset) Then
      Return dset
    End If
    Return Nothing
  End Function

  Public Shared Function PosDepartment_Insert(departmentName As String) As Integer
    Dim rslt As Integer = -1
    Try
      ' Returns the repository's integer as-is, or -1 if the policy swallows an exception; callers
      ' must interpret the value themselves.
      rslt = Brinofen.Data.Core.Administration.SalesItemsRepository.qryMMSPosDepartment_Insert(departmentName)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return rslt
  End Function

  Public Shared Function ListAllPosDepartment() As DataSet
    Dim dset As DataSet = Nothing
    Try
      dset = Brinofen.Data.Core.Administration.SalesItemsRepository.PosDepartment_ListAll()
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    ' Invalid or missing results come back as Nothing rather than an empty DataSet.
    If ServicesUtility.DataSetValid(dset) Then
      Return dset
    End If
    Return Nothing
  End Function
End Class
