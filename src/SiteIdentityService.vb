' Looks up the skin ID for an entity or a user, and turns a skin into a site name or short name
' through MenuService. The entity-based name calls resolve the skin with GetEntitySkin first, so
' whatever that lookup returns on failure is what MenuService receives.
Imports RENVATEC
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class SiteIdentityService

    ''' <summary>
    ''' The Long.MinValue default is passed to the query unchanged. If the exception policy swallows
    ''' an error, skinId is never assigned and the method returns 0.
    ''' </summary>
    Public Shared Function GetEntitySkin(Optional ByVal entityId As Long = Long.MinValue) As Short
        Dim skinId As Short
        Try
            skinId = SiteIdentityData.qryRENVATECEntity_GetSkin_Scalar(entityId, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return skinId
    End Function

    Public Shared Function GetUserSkin(ByVal userId As Long) As Short
        Dim skinId As Short
        Try
            skinId = SiteIdentityData.qryRENVATECUser_GetSkin_Scalar(userId, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return skinId
    End Function

    Public Shared Function GetSiteName(Optional ByVal entityId As Long = Long.MinValue) As String
        Return MenuService.GetSiteName(GetEntitySkin(entityId))
    End Function

    Public Shared Function GetSiteShortName(Optional ByVal entityId As Long = Long.MinValue) As String
        Return MenuService.GetSiteShortName(GetEntitySkin(entityId))
    End Function

    Public Shared Function GetSiteNameBySkin(ByVal skinId As Short) As String
        Return MenuService.GetSiteName(skinId)
    End Function

End Class
