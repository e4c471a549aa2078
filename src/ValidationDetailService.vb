' Forwards validation-detail inserts, updates, status changes and lookups to a repository resolved
' from IoC. An optional SQL transaction is passed through on every write, so callers can group
' several writes into one unit.
Imports System.Data.SqlClient
Imports Brinofen.Data.Core.DataValidation.Interfaces
Imports Brinofen.BusinessObjects.DataValidation

Public Class ValidationDetailService

#Region "Repositories"

    ''' <summary>
    ''' No cached field backs this property, so every access calls IoC.Resolve again.
    ''' </summary>
    Private Shared ReadOnly Property ValidationDetailRepository() As IValidationDetailRepository
        Get
            Return Common.IoC.Resolve(Of IValidationDetailRepository)()
        End Get
    End Property

#End Region

#Region "Public Functionality"

    ''' <summary>
    ''' Returns True only when the repository reports a positive result and the detail's
    ''' ValidationDetailID has a value after the call. Otherwise returns False.
    ''' </summary>
    Public Shared Function Insert(detail As ValidationDetail, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        With detail
            Dim result As Integer = ValidationDetailRepository.Insert(.ValidationDetailID, .ValidationID, .ValidationDetailTypeID, .ExpectedAmount, .ExpectedQuantity, .Amount, .Quantity, .Status, transaction)
            If result > 0 AndAlso .ValidationDetailID.HasValue Then
                detail = Nothing
                Return True
            End If
            Return False
        End With
    End Function
    Public Shared Function ListValidationDetails(validationID As Long) As ValidationDetailList
        Return ValidationDetailRepository.GetByValidationID(validationID)
    End Function

    ''' <summary>
    ''' The status is passed as a raw Int16, and the repository's integer result is returned
    ''' unchanged.
    ''' </summary>
    Public Shared Function UpdateStatus(validationID As Long, status As Int16, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Return ValidationDetailRepository.UpdateStatus(validationID, status, transaction)
    End Function

    Public Shared Function GetDetailsByValidationIdDetailTypeId(validationID As Long, validationDetailTypeId As Int32, Optional ByVal transaction As SqlTransaction = Nothing) As ValidationDetail
        Return ValidationDetailRepository.GetDetailsByValidationIdDetailTypeId(validationID, validationDetailTypeId, transaction)
    End Function

    ''' <summary>
    ''' A detail without a ValidationDetailID returns 0 and never reaches the repository. Otherwise
    ''' the repository's result is returned.
    ''' </summary>
    Public Shared Function Update(detail As ValidationDetail, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        With detail
            If .ValidationDetailID.HasValue Then
                Return ValidationDetailRepository.Update(.ValidationDetailID, .ValidationID, .ValidationDetailTypeID, .ExpectedAmount, .ExpectedQuantity, .Amount, .Quantity, .Status, transaction)
            End If
            Return 0
        End With
    End Function

#End Region

End Class
