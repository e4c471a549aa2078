Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Mobile
Imports Brinofen.MessageQueuing.Interfaces

Namespace Global.Brinofen.Data

    Partial Public Class VendorItemZoneRuleRepository
        Implements IVendorItemZoneRuleRepository

        ''' <summary>
        ''' Runs a command that returns no rows. The optional transaction is forwarded so the change
        ''' can join the caller's transaction, and nothing here commits or rolls it back, which is
        ''' left to the caller.
        ''' </summary>
        Public Sub ClearApplyDateByZone(
            ByVal zoneId As Integer,
            ByVal zoneTypeId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) Implements IVendorItemZoneRuleRepository.ClearApplyDateByZone
            ' The parameter names are given as one comma-separated string, in the same order as
            ' the values that follow it.
            DataUtility.ExecuteNonQuery("VendorItemZoneRule_ClearApplyDateByZone", RepositoryMapper.Parameters("zoneId,zoneTypeId", zoneId, zoneTypeId), Nothing, transaction)
        End Sub

        ''' <summary>
        ''' Reads the full list inside the Using block, and the reader is disposed as the Return
        ''' leaves it, so nothing stays open for the caller.
        ''' </summary>
        Public Function GetExpiredExludedRulesVendorCodes() As IList(Of String) Implements IVendorItemZoneRuleRepository.GetExpiredExludedRulesVendorCodes
            Using reader As IDataReader = DataUtility.ExecuteReader("VendorItemZoneRule_GetExpiredExludedRulesVendorCodes", New SqlParameter() {})
                Return RepositoryMapper.ReadList(Of List(Of String))(reader)
            End Using
        End Function

        Public Function GetUnAppliedRulesVendorCodes() As IList(Of String) Implements IVendorItemZoneRuleRepository.GetUnAppliedRulesVendorCodes
            Using reader As IDataReader = DataUtility.ExecuteReader("VendorItemZoneRule_GetUnAppliedRulesVendorCodes", New SqlParameter() {})
                Return RepositoryMapper.ReadList(Of List(Of String))(reader)
            End Using
        End Function

        ''' <summary>
        ''' The zone ids go in as one list-valued parameter named zoneIds, so an empty list still
        ''' makes a single call to the database rather than none.
        ''' </summary>
        Public Function GetVendorCodesByZoneIds(ByVal zoneIds As List(Of Integer)) As IList(Of String) Implements IVendorItemZoneRuleRepository.GetVendorCodesByZoneIds
            Using reader As IDataReader = DataUtility.ExecuteReader("VendorItemZoneRule_GetVendorCodesByZoneIds", RepositoryMapper.Parameters("zoneIds", zoneIds))
                Return RepositoryMapper.ReadList(Of List(Of String))(reader)
            End Using
        End Function
    End Class

End Namespace
