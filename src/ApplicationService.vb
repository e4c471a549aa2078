' Reads and writes client applications and their per-entity links (ApplicationEntity rows) through
' the data layer. List methods turn a data-layer IDataReader into a ClientApplicationCollection or
' an ApplicationEntityCollection inside Using, and return Nothing when there is no reader. Write
' methods pass an object's fields to the data call and return its integer result. Failures go to
' the "Service Policy" handler, which rethrows or lets the method fall back to Nothing or -1.
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ApplicationService


        Public Shared Function ApplicationListAll() As ClientApplicationCollection

            Dim returnValue As ClientApplicationCollection = Nothing

            Try
                Using rdr As IDataReader = ApplicationData.qryRENVATECApplications_List_Reader()
                    ' Without a reader the result stays Nothing, not an empty collection.
                    If Not rdr Is Nothing Then
                        returnValue = New ClientApplicationCollection(rdr)
                    End If
                End Using

            Catch ex As Exception
                ' If the policy declines a rethrow, the exception is dropped here and Nothing is
                ' returned, so Nothing can mean either no reader or a handled error.
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return returnValue

        End Function

        Public Shared Function ApplicationInsert(application As ClientApplication) As Integer

            ' -1 reaches the caller only when a failure is swallowed; otherwise the insert call's
            ' result is returned.
            Dim returnValue As Integer = -1

            Try

                With application
                    ' Only the ID and the creation date are stored for an application.
                    returnValue = ApplicationData.qryRENVATECApplication_Insert(.ApplicationId, .Created)
                End With

            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If

            End Try

            Return returnValue
        End Function

        Public Shared Function ApplicationEntityListAll() As ApplicationEntityCollection

            Dim returnValue As ApplicationEntityCollection = Nothing

            Try
                Using rdr As IDataReader = ApplicationEntityData.qryRENVATECApplicationEntities_List_Reader()
                    If Not rdr Is Nothing Then
                        returnValue = New ApplicationEntityCollection(rdr)
                    End If
                End Using

            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return returnValue

        End Function

        ''' <summary>
        ''' Same pattern as ApplicationEntityListAll, limited to one entity; the by-application
        ''' variant below filters by the string application ID instead.
        ''' </summary>
        Public Shared Function ApplicationEntityListByEntity(entityId As Long) As ApplicationEntityCollection

            Dim returnValue As ApplicationEntityCollection = Nothing

            Try
                Using rdr As IDataReader = ApplicationEntityData.qryRENVATECApplicationEntities_ListByEntityId_Reader(entityId)
                    If Not rdr Is Nothing Then
                        returnValue = New ApplicationEntityCollection(rdr)
                    End If
                End Using

            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return returnValue

        End Function

        Public Shared Function ApplicationEntityListByApplication(applicationId As String) As ApplicationEntityCollection

            Dim returnValue As ApplicationEntityCollection = Nothing

            Try
                Using rdr As IDataReader = ApplicationEntityData.qryRENVATECApplicationEntities_ListByApplicationId_Reader(applicationId)
                    If Not rdr Is Nothing Then
                        returnValue = New ApplicationEntityCollection(rdr)
                    End If
                End Using

            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return returnValue

        End Function

        Public Shared Function ApplicationEntityInsert(applicationEntity As ApplicationEntity) As Integer

            Dim returnValue As Integer = -1

            Try
                With applicationEntity
                    ' ApplicationEntityId is passed last, after the link's status, preference flag
                    ' and both timestamps, all taken from the caller's object.
                    returnValue = ApplicationEntityData.qryRENVATECApplicationEntity_Insert(.ApplicationId, .EntityId, .Status, .IsPreferredInstallVersion, .Created, .Updated, .ApplicationEntityId)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If

            End Try

            Return returnValue
        End Function

        Public Shared Function ApplicationEntityUpdate(applicationEntity As ApplicationEntity) As Integer

            Dim returnValue As Integer = -1

            Try

                With applicationEntity

                    ' Unlike the insert, ApplicationEntityId is not passed; ApplicationId and
                    ' EntityId are the only identifiers sent alongside the status, the preference
                    ' flag and both timestamps.
                    returnValue = ApplicationEntityData.qryRENVATECApplicationEntity_Update(.ApplicationId, .EntityId, .Status, .IsPreferredInstallVersion, .Created, .Updated)

                End With

            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return returnValue
        End Function

  End Class
