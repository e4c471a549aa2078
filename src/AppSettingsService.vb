' Reads application settings by setting name through data-layer readers and wraps them in typed
' objects. There is one fixed name each for WebChat and WalkMe, a general list by name, and a
' single value by name and key that is built on that list. Each reader is disposed by Using once
' the object is built. Failures go to the "Service Policy" handler, which either rethrows or
' leaves Nothing as the result.
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class AppSettingsService
    Public Shared Function GetWebChatSettings() As WebChatSettings
        Dim returnValue As WebChatSettings = Nothing

        Try
            ' The object is built inside the Using block because the reader is closed as soon as
            ' the block ends.
            Using rdr As IDataReader = AppSettingsData.GetAppSettingsByName("WebChat")
                returnValue = New WebChatSettings(rdr, true)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function


    Public Shared Function GetWalkMeSettings() As WalkMeSettings
        Dim returnValue as WalkMeSettings = Nothing

        Try
            Using rdr As IDataReader = AppSettingsData.GetAppSettingsByName("WalkMe")
                returnValue= New WalkMeSettings(rdr, True)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue            
    End Function

    Public Shared Function GetAppSettingsBySettingName(settingName As String) As AppSettingsList
        Dim returnValue as AppSettingsList = Nothing

        Try
            Using rdr As IDataReader = AppSettingsData.GetAppSettingsByName(settingName)
                returnValue= New AppSettingsList(rdr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue           
    End Function

    Public Shared Function GetAppSettingBySettingNameAndKey(settingName As String, settingKey As String) As String
        Dim returnValue As String = Nothing

        Try
            ' If the list call swallowed a failure and returned Nothing, the query below throws,
            ' and that exception also goes through the policy.
            Dim settings As List(Of AppSettings) = GetAppSettingsBySettingName(settingName)
            ' FirstOrDefault takes the first matching key, so with rows keyed A, B, A a lookup of
            ' A yields the first A row's value; no match leaves Nothing.
            Dim setting As AppSettings = ( From item As AppSettings
                                          In settings
                                          Where item.SettingKey = settingKey Select item).FirstOrDefault
            If setting IsNot Nothing Then
                returnValue = setting.SettingValue
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue 
    End Function

End Class
