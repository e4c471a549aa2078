Imports Brinofen.BusinessObjects

Public Class BusinessDayDaCheck
    Inherits DaCheckBase

    Public Overrides ReadOnly Property Category() As DaCategoryEnum
        Get
            Return DaCategoryEnum.Crucial
        End Get
    End Property

    Public Overrides ReadOnly Property ActionItem() As DataAssuranceActionItem
        Get
            Return New DataAssuranceActionItem(DaFailureTextEnum.BusinessDayNotOpen, String.Empty, False, False)
        End Get
    End Property

    ''' <summary>
    ''' A store passes only when a business day exists for the calendar day at Range.End. Otherwise
    ''' the failure dialog names the last open business day.
    ''' </summary>
    Public Overrides Function CheckStore(ByVal entityId As Long) As DataAssuranceResult
        ' Gets Minimum Brinofen Day By Calendar day. If returns nothing, this Brinofen Day is not open
        If Nothing Is MXDayService.GetMinimumByCalendarDay(entityId, Range.End) Then
            ' Gets Maximum Brinofen Day less than Calendar Day - last Open Business Day.
            Dim previousMxDay As MxDay = MXDayService.GetPreviousMxDayByCalendarDay(entityId, Range.End, True, Nothing)
            ' With no earlier business day, Date.MinValue is shown in the message instead of
            ' reading CalendarDay from Nothing.
            Dim lastOpenDate As DateTime = If(previousMxDay Is Nothing, Date.MinValue, previousMxDay.CalendarDay)
            ' ActionItem returns a new object on every read, so overriding the dialog here leaves
            ' later reads untouched.
            Dim failureActionItem As DataAssuranceActionItem = ActionItem
            failureActionItem.OverrideDialog(String.Format("Store's business day is not up to date. Last business day is: {0}", lastOpenDate))

            Return New DataAssuranceResult(entityId, Range, Category, Nothing, False, failureActionItem)

        Else
            Return New DataAssuranceResult(entityId, Range, Category, Nothing, True)
        End If
    End Function

End Class
