Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>Security groups, which grant their users permissions.</summary>
Public Class GroupService

    ''' <summary>
    ''' Takes ownership of the reader and disposes it when done. CLng and CStr throw on a DBNull id
    ''' or name.
    ''' </summary>
    Private Shared Function ReadGroups(ByVal reader As IDataReader) As GroupList
        Dim groups As New GroupList
        Using reader
            While reader.Read()
                groups.Add(New Group With {.GroupID = CLng(reader("GroupID")), .GroupName = CStr(reader("GroupName"))})
            End While
        End Using
        Return groups
    End Function

    Public Shared Function GetByGroupID(ByVal groupID As Long) As Group
        ' Nothing when no group has that id.
        Return ReadGroups(GroupData.qryMMSGroup_GetByGroupID_Reader(groupID)).FirstOrDefault()
    End Function

    Public Shared Function GroupListAll() As GroupList
        ' Every group, in the order the procedure returns them.
        Return ReadGroups(GroupData.qryMMSGroup_ListAll_Reader())
    End Function

End Class
