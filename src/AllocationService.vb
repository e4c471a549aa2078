' Checks for and inserts allocations for an entity and vendor item over a date range by calling
' the data layer. Every failure goes to the "Service Policy" handler, which either rethrows it or
' lets the method return its default.
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports Brinofen.Contracts.Dtos
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class AllocationService

    Public Shared Function CheckAllocationExists(entityId As Long, vendorItemCode As String, allocationStart As Date, allocationEnd As Date) As String
        ' Starts empty, so the caller gets String.Empty if the data call writes nothing into this
        ' variable or a failure is swallowed.
        Dim existanceCommentInfo As String = String.Empty
        Try
            AllocationData.qryRENVATECAllocation_CheckAllocationExists(entityId, vendorItemCode, allocationStart, allocationEnd, existanceCommentInfo)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return existanceCommentInfo
    End Function

    Public Shared Function InsertAllocation(storeNumber As String, entityId As Long, vendorItemCode As String, allocationQuantity As Double, allocationFrequency As Integer, allocationStart As Date, allocationEnd As Date) As Integer
        ' The caller sees -1 only when the policy swallows a failure.
        Dim RestulValue As Integer = -1
        Try
            RestulValue = AllocationData.qryRENVATECAllocation_InsertAllocation(storeNumber, entityId, vendorItemCode, allocationQuantity, allocationFrequency, allocationStart, allocationEnd)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return RestulValue
    End Function

End Class
