Imports System.Configuration
Imports System.Net.Http

Namespace Global.Brinofen.Core.Services
    ''' <summary>
    ''' Client of the shared cache provider's REST API, whose base address is the appSettings entry
    ''' "CacheProviderRestApiUrl" of the host's config file.
    ''' </summary>
    Public Class CacheProviderRestClient

        Private ReadOnly Property BaseAddress As String
            Get
                Return ConfigurationManager.AppSettings("CacheProviderRestApiUrl")?.TrimEnd("/"c)
            End Get
        End Property

        ''' <summary>False when no address is set or the API does not answer GET {base}/status with success.</summary>
        Public Function IsCacheAvailable() As Boolean
            If String.IsNullOrEmpty(BaseAddress) Then Return False
            Using client As New HttpClient()
                Try
                    Return client.GetAsync($"{BaseAddress}/status").Result.IsSuccessStatusCode
                Catch ex As AggregateException
                    Return False
                End Try
            End Using
        End Function

        ''' <summary>Deletes every key of the shared cache (DELETE {base}/keys); fails on an error status.</summary>
        Public Sub DeleteAllKeys()
            Using client As New HttpClient()
                client.DeleteAsync($"{BaseAddress}/keys").Result.EnsureSuccessStatusCode()
            End Using
        End Sub

        ''' <summary>Deletes the keys of one section of the shared cache (DELETE {base}/sections/{section}/keys); fails on an error status.</summary>
        Public Sub DeleteAllKeysBySection(ByVal section As Brinofen.Core.BusinessObjects.Enums.CacheSection)
            Using client As New HttpClient()
                client.DeleteAsync($"{BaseAddress}/sections/{section}/keys").Result.EnsureSuccessStatusCode()
            End Using
        End Sub

    End Class
End Namespace
