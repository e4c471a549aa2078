Imports Brinofen.Data
Imports Brinofen.BusinessObjects

Public Class ConfigurationGroupService

#Region "Methods"

#Region "List/Retrieval"

    ''' <summary>
    ''' Lists every ConfigurationGroup in the system
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ListConfigurationGroups() As ConfigurationGroupList

        ' Default to Nothing
        Dim configurationGroups As ConfigurationGroupList = Nothing

        ' The reader is disposed by Using once the list is built.
        Try
            ' Start in with no transaction (at this level)
            ' Check reader and if it has rows, return the set
            Using reader As System.Data.IDataReader =
                  ConfigurationGroupData.qryRENVATECConfigurationGroup_SelectAll_Reader(Nothing)

                ' Build full list of ConfigurationGroups from the reader
                configurationGroups = New ConfigurationGroupList(reader, True)
            End Using

        Catch ex As Exception
            ' A swallowed exception leaves configurationGroups as Nothing. Callers must handle
            ' Nothing as well as an empty list.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return configurationGroups

    End Function

#End Region

#End Region

End Class
