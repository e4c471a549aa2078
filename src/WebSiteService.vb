' Reads the MMSWebsite data for callers in two shapes: a WebSiteList built from a data reader, and
' a raw DataSet. Both methods pass exceptions to the Enterprise Library "Service Policy" and
' rethrow only when the policy asks for it. When an exception is swallowed, the method returns
' Nothing.
Imports Brinofen.Data.WebsiteData
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class WebSiteService

#Region " ListAll WebSites"

    'UAT-3636
    ''' <summary>
    ''' Return a WebSiteList of WebSites.
    ''' </summary>
    ''' <returns>a WebSiteList of names.</returns>
    Public Shared Function ListAll() As BusinessObjects.WebSiteList

        Dim targetList As BusinessObjects.WebSiteList = Nothing

        Try

            ' The reader is disposed as soon as the list is built, so WebSiteList has to take all
            ' rows inside its constructor.
            Using reader As IDataReader = qryMMSWebsite_ListAll_Reader(Nothing)
                targetList = New BusinessObjects.WebSiteList(reader)
            End Using

        Catch ex As Exception
            ' When the policy returns False, the exception is swallowed and targetList stays
            ' Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return targetList
    End Function

    'UAT-3636
    ''' <summary>
    '''  Calls data layer to get dataset of MMSWebsite
    ''' </summary>
    Public Shared Function WebsitesSelectAll() As DataSet

        Dim websiteList As DataSet = Nothing

        Try

            websiteList = qryMMSWebsite_SelectAll("table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        'Check list
        If ServicesUtility.DataSetValid(websiteList) Then
            ' Assigning to the function name sets the return value. A DataSet that fails
            ' DataSetValid, or a query that failed, returns Nothing.
            WebsitesSelectAll = websiteList
        Else
            WebsitesSelectAll = Nothing
        End If

    End Function

#End Region

End Class
