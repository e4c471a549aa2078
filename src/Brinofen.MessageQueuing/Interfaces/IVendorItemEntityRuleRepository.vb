Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Mobile

Namespace Global.Brinofen.MessageQueuing.Interfaces

    ''' <summary>
    ''' Each member returns vendor codes as strings; only the last one takes input, a list of Long
    ''' entity IDs.
    ''' </summary>
    Public Interface IVendorItemEntityRuleRepository
        Function GetExpiredExludedRulesVendorCodes() As IList(Of String)
        Function GetUnAppliedRulesVendorCodes() As IList(Of String)
        Function GetVendorCodesByEntityIds(ByVal entityIdList As List(Of Long)) As IList(Of String)
    End Interface

End Namespace
