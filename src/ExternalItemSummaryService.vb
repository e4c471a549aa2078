' Looks up, inserts and updates external item summary rows for an entity, business day and item
' through the data layer's query methods. Each method sends errors to the "Service Policy"
' exception handler and rethrows only when the policy asks. Otherwise it falls through with its
' starting value of -1. Insert and update turn the returned id or row count into a Boolean.
Imports Brinofen.Data.ExternalItemSummaryData
Imports System.Data.SqlClient
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Allows for storing external item summary data
''' </summary>
Public Class ExternalItemSummaryService

    Public Shared Function GetIDByItemID(ByVal entityID As Long, ByVal businessDay As DateTime, ByVal itemID As Long) As Integer
        ' Starts at -1, which is returned unchanged when the query raises an error that the policy
        ' swallows.
        Dim tmpId As Integer = -1
        Try
            qryRENVATECExternalItemSummary_GetIDByItemID(entityID, businessDay, itemID, tmpId, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return tmpId
    End Function

    Public Shared Function InsertImport(ByVal itemSummary As ExternalItemSummaryImport) As Boolean
        Dim tmpId As Integer = -1
        Try
            With itemSummary
                ' The returned id decides success below; a swallowed exception leaves it at -1,
                ' which gives False.
                tmpId = qryRENVATECExternalItemSummary_Insert(.EntityID, .BusinessDay, .ItemID, .UnitType, .BeginQuantity, _
                    .ReceivedQuantity, .TransferQuantity, .WasteQuantity, .EndQuantity, .ActualUsage, .TheoreticalUsage, _
                    .VarianceQuantity, .VarianceCost, .VariancePercentage, .PercentageOfSales, .ActualCost, _
                    Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Any id of zero or less counts as failure, including the -1 left by an error.
        If (tmpId <= 0) Then
            Return False
        End If

        Return True
    End Function

    Public Shared Function UpdateImport(ByVal itemSummary As ExternalItemSummaryImport) As Boolean
        Dim updateCnt As Integer = -1
        Try
            With itemSummary
                ' The row is found by ExternalItemSummaryID alone. Entity, business day and item
                ' are not passed, so the update cannot change them.
                updateCnt = qryRENVATECExternalItemSummary_Update(.ExternalItemSummaryID, _
                    .UnitType, .BeginQuantity, _
                    .ReceivedQuantity, .TransferQuantity, .WasteQuantity, .EndQuantity, .ActualUsage, _
                    .TheoreticalUsage, .VarianceQuantity, .VarianceCost, .VariancePercentage, .PercentageOfSales, _
                    .ActualCost, _
                    Nothing, 0, False)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' A count of 0 means no row matched the ID, and -1 means the update threw. Both give
        ' False.
        If (updateCnt <= 0) Then
            Return False
        End If

        Return True
    End Function
End Class
