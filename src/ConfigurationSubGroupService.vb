Imports Brinofen.Data
Imports Brinofen.BusinessObjects

Public Class ConfigurationSubGroupService

#Region "Methods"

#Region "List/Retrieval"

    ''' <summary>
    ''' List all of the configuration sub groups and returns the entire collection
    ''' </summary>
    ''' <returns>A ConfigurationSubGroupList</returns>
    ''' <remarks></remarks>
    Public Shared Function ListConfigurationSubGroups() As ConfigurationSubGroupList
        ' Default to Nothing
        Dim configurationSubGroups As ConfigurationSubGroupList = Nothing

        ' The reader is disposed by Using once the list has been built from it.
        Try
            ' Start in with no transaction (at this level)
            ' Check reader and if it has rows, return the set
            Using reader As System.Data.IDataReader =
                  ConfigurationSubGroupData.qryRENVATECConfigurationSubGroup_SelectAll_Reader(Nothing)

                ' Build full list of ConfigurationSubGroups from the reader
                configurationSubGroups = New ConfigurationSubGroupList(reader, True)
            End Using

        Catch ex As Exception
            ' When the policy does not rethrow, configurationSubGroups stays Nothing. Callers
            ' must check for Nothing, not only for an empty list.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return configurationSubGroups
    End Function

#End Region

#End Region
End Class
