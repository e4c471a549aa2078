Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Mobile

Namespace Global.Brinofen.MessageQueuing.Interfaces

    ''' <summary>
    ''' Has the same two parameterless lookups as the entity-rule repository, plus a lookup by
    ''' Integer zone IDs. ClearApplyDateByZone takes an optional SqlTransaction that defaults to
    ''' Nothing.
    ''' </summary>
    Public Interface IVendorItemZoneRuleRepository
        Sub ClearApplyDateByZone(ByVal zoneId As Integer, ByVal zoneTypeId As Integer, Optional ByVal transaction As SqlTransaction = Nothing)
        Function GetExpiredExludedRulesVendorCodes() As IList(Of String)
        Function GetUnAppliedRulesVendorCodes() As IList(Of String)
        Function GetVendorCodesByZoneIds(ByVal zoneIds As List(Of Integer)) As IList(Of String)
    End Interface

End Namespace
