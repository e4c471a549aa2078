Imports Brinofen.BusinessObjects
Imports Brinofen.Common.Utils

''' <summary>
''' A data assurance check: each store is checked over Range and gets one DataAssuranceResult.
''' </summary>
Public MustInherit Class DaCheckBase

    Public Property Range As DateTimeRange

    Public MustOverride ReadOnly Property Category As DaCategoryEnum

    Public MustOverride ReadOnly Property ActionItem As DataAssuranceActionItem

    Public Overridable ReadOnly Property CanOverride As Boolean
        Get
            Return True
        End Get
    End Property

    Public MustOverride Function CheckStore(entityId As Long) As DataAssuranceResult

    Public Overridable Function CheckStoreList(entityIdList As List(Of Long)) As List(Of DataAssuranceResult)
        Return entityIdList.Select(Function(entityId) CheckStore(entityId)).ToList()
    End Function

    ''' <summary>
    ''' The open time of the first and the close time of the last business day within Range.
    ''' </summary>
    Protected Function GetOpenCloseTimeForTradingDateRange(entityId As Long) As DateTimeRange
        Dim openClose As DateRange = MxDayService.GetOpenCloseTimeForTradingDateRange(entityId, Range.Start, Range.End)
        Return New DateTimeRange(openClose.Start, openClose.End)
    End Function

    ''' <summary>
    ''' Makes culture the current thread's culture and returns the one it replaces.
    ''' </summary>
    Protected Function SwapCulture(culture As Globalization.CultureInfo) As Globalization.CultureInfo
        Dim previous As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = culture
        Return previous
    End Function

End Class
