' Lists application installation records (unsynced, all, by application or by entity), inserts
' them, and updates their synced flag through the data layer. Each list method wraps an
' IDataReader in Using and hands it to ApplicationInstallationList, which builds the collection; a
' missing reader or a swallowed failure yields Nothing. The write methods return the data call's
' integer, with -1 meaning a failure that the "Service Policy" handler chose not to rethrow.
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports System.Data.SqlClient
Imports Brinofen.Services.Interfaces
Imports StructureMap
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ApplicationInstallationService


    ''' <summary>
    ''' Returns the rows the data layer reports as not yet synced;
    ''' ApplicationInstallationUpdateSynced is the method that writes that flag for a row.
    ''' </summary>
    Public Shared Function ApplicationInstallationListUnsynced() As ApplicationInstallationList

            Dim returnValue As ApplicationInstallationList = Nothing

            Try
                Using rdr As IDataReader = ApplicationInstallationData.qryRENVATECApplicationInstallations_ListUnsynced_Reader()
                    ' A Nothing reader leaves the result Nothing rather than an empty list, so
                    ' callers must check for Nothing as well as for no items; Using accepts
                    ' Nothing and simply skips disposal.
                    If Not rdr Is Nothing Then
                        returnValue = New ApplicationInstallationList(rdr)
                    End If
                End Using

            Catch ex As Exception
                ' HandleException returns True when the policy asks for a rethrow, and the bare
                ' Throw keeps the original stack trace; otherwise the exception is swallowed and
                ' Nothing is returned.
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return returnValue

        End Function

        ''' <summary>
        ''' Each list method opens its own reader, so these calls share no state and can run in any
        ''' order.
        ''' </summary>
        Public Shared Function ApplicationInstallationListAll() As ApplicationInstallationList

            Dim returnValue As ApplicationInstallationList = Nothing

            Try
                Using rdr As IDataReader = ApplicationInstallationData.qryRENVATECApplicationInstallations_ListAll_Reader()
                    If Not rdr Is Nothing Then
                        returnValue = New ApplicationInstallationList(rdr)
                    End If
                End Using

            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return returnValue

        End Function

        Public Shared Function ApplicationInstallationListByApplicationId(applicationId As String) As ApplicationInstallationList

            Dim returnValue As ApplicationInstallationList = Nothing

            Try
                Using rdr As IDataReader = ApplicationInstallationData.qryRENVATECApplicationInstallations_ListByApplicationId_Reader(applicationId)
                    If Not rdr Is Nothing Then
                        returnValue = New ApplicationInstallationList(rdr)
                    End If
                End Using

            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return returnValue

        End Function

        Public Shared Function ApplicationInstallationListByEntity(entityId As Long) As ApplicationInstallationList

            Dim returnValue As ApplicationInstallationList = Nothing

            Try
                ' Same reader-to-list pattern, filtered by the numeric entity ID instead of the
                ' string application ID used above.
                Using rdr As IDataReader = ApplicationInstallationData.qryRENVATECApplicationInstallations_ListByEntityId_Reader(entityId)
                    If Not rdr Is Nothing Then
                        returnValue = New ApplicationInstallationList(rdr)
                    End If
                End Using

            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return returnValue

        End Function

        Public Shared Function ApplicationInstallationInsert(applicationInstallation As ApplicationInstallation) As Integer

            ' Stays -1 only when the policy swallows a failure; otherwise the data call's own
            ' integer is returned, so callers can treat -1 as failure.
            Dim returnValue As Integer = -1


            Try

                With applicationInstallation
                    ' All seven values, including the ID and the Synced flag, come from the
                    ' caller's object, so they must be set before this call.
                    returnValue = ApplicationInstallationData.qryRENVATECApplicationInstallation_Insert(.ApplicationInstallationId, _
                                                                                                   .ApplicationId, _
                                                                                                   .EntityId, _
                                                                                                   .MachineIP, _
                                                                                                   .MachineName, _
                                                                                                   .InstallDate, _
                                                                                                   .Synced)
                End With

            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If

            End Try

            Return returnValue

        End Function

        Public Shared Function ApplicationInstallationUpdateSynced(applicationInstallation As ApplicationInstallation) As Integer

            Dim returnValue As Integer = -1

            Try

                With applicationInstallation
                    ' Only the ID and the Synced value are sent, so other changed fields on the
                    ' object are not written.
                    returnValue = ApplicationInstallationData.qryRENVATECApplicationInstallation_UpdateSynced(.ApplicationInstallationId, _
                                                                                                         .Synced)
                End With

            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If

            End Try

            Return returnValue

        End Function


  End Class
