Imports Brinofen.Data

''' <summary>The site's names as the menus show them, by skin (each skin brands the site for its stores).</summary>
Public Class MenuService

    Private Shared Function SkinField(ByVal skinId As Short, ByVal column As String) As String
        Using reader As IDataReader = MenuData.qryRENVATECSkin_GetBySkinID_Reader(skinId)
            If Not reader.Read() OrElse IsDBNull(reader(column)) Then Return String.Empty
            Return CStr(reader(column))
        End Using
    End Function

    Public Shared Function GetSiteName(ByVal skinId As Short) As String
        Return SkinField(skinId, "SiteName")
    End Function

    Public Shared Function GetSiteShortName(ByVal skinId As Short) As String
        Return SkinField(skinId, "SiteShortName")
    End Function

End Class
