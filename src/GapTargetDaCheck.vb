Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces

''' <summary>
''' The GapTargetDaCheck checks that the requested GAP TARGET value is within the configured threshold
''' of the current GAP ACTUAL value.  It is expected that this is always successful.  No action is required by
''' the user if it is showing as successful.  However if it is unsuccessful then another Da (the Gapactual)
''' should be failing and the problem identified there should be looked at.
''' </summary>
''' <remarks></remarks>
Public Class GapTargetDaCheck
    Inherits GapDaCheck

#Region "Properties"

    Public Overrides ReadOnly Property Category() As DaCategoryEnum
        Get
            Category = DaCategoryEnum.GapTargetDa
        End Get
    End Property


#End Region

#Region "Check Store"

    ''' <summary>
    ''' For the specified entity, check that the GapTarget has been defined in weekly budget and that the actual GAP is within acceptable range.
    ''' </summary>
    ''' <param name="entityId"></param>
    ''' <returns>DataAssuranceResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function CheckStore(entityId As Long) As DataAssuranceResult

        ' Both percentages are fetched before the range is checked, even though the single-day
        ' path uses neither.
        Dim gapTargetPercent As Decimal = GetGapTargetPercent(entityId)
        Dim gapActualPercent As Decimal = GetGapActualPercent(entityId)
        Dim result As DataAssuranceResult
        If Range.Start = Range.End Then 'Will return successful if date range selected is a single day
            result = New DataAssuranceResult(entityId, Range, Category, 0, True, String.Empty)
        ElseIf gapTargetPercent = 0 Then 'If the weekly budget have not been defined then the gapTarget percent is zero
            result = New DataAssuranceResult(entityId, Range, Category, 0, True, String.Format("+/- {0,6:0.00}%", gapTargetPercent))
        Else
            ' Passes when the size of the actual gap is within the target either side: target 3
            ' passes actual -2.5 and 3, and fails 3.01. A negative target always fails.
            Dim isSuccessful As Boolean = If(Math.Abs(gapActualPercent) <= gapTargetPercent, True, False)
            result = New DataAssuranceResult(entityId, Range, Category, gapTargetPercent, isSuccessful, String.Format("+/- {0,6:0.00}%", gapTargetPercent))
        End If
        ' Applied on every path, including single-day and zero-target results.
        result.IsIncluded = False

        Return result

    End Function

#End Region

End Class
