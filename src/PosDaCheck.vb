' Checks each store by asking the validation repository for a scalar over active X_Read business
' days in Range. The store passes only when that scalar is 0; otherwise an end-of-day processing
' action item is attached to the result.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Core.DataValidation

Public Class PosDaCheck
    Inherits DaCheckBase

    Private _daTransactionSummaryRepository As IDaTransactionSummaryRepository

    Private ReadOnly Property DaTransactionSummaryRepository As IDaTransactionSummaryRepository
        Get
            ' Resolved from the IoC container on first use and cached in the field for later calls
            ' on this instance.
            If _daTransactionSummaryRepository Is Nothing Then
                _daTransactionSummaryRepository = Common.IoC.Resolve(Of IDaTransactionSummaryRepository)()
            End If
            Return _daTransactionSummaryRepository
        End Get
    End Property

    Public Overrides ReadOnly Property Category As DaCategoryEnum
        Get
            Return DaCategoryEnum.Transaction
        End Get
    End Property

    Public Overrides ReadOnly Property ActionItem As DataAssuranceActionItem
        Get
            Return New DataAssuranceActionItem(DaFailureTextEnum.PosDaCheckMissingEODProcess, DaActionItemEnum.ProcessEndOfDay, True, False)
        End Get
    End Property

    Public Overrides Function CheckStore(entityId As Long) As DataAssuranceResult
        ' exists is True only when the scalar equals 0, and the same flag fills both result flags.
        Dim exists = ValidationRepository.CheckByEntityBusinessDayRangeTypeStatus_Scalar(entityId, Range.Start, Range.End, BusinessDayTypeEnum.X_Read, BusinessDayStatusEnum.Active) = 0
        Dim result = New DataAssuranceResult(entityId, Range, Category, exists, exists)

        If Not exists Then
            result.AddActionItem(ActionItem)
        End If
        Return result
    End Function

End Class
