Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Mobile
Imports Brinofen.MessageQueuing.Interfaces

Namespace Global.Brinofen.Data

    Partial Public Class VendorItemEntityRuleRepository
        Implements IVendorItemEntityRuleRepository

        ''' <summary>
        ''' Takes no input: the stored procedure is called with an empty parameter array, so which
        ''' vendor codes come back is decided entirely in the database.
        ''' </summary>
        Public Function GetExpiredExludedRulesVendorCodes() As IList(Of String) Implements IVendorItemEntityRuleRepository.GetExpiredExludedRulesVendorCodes
            Using reader As IDataReader = DataUtility.ExecuteReader("VendorItemEntityRule_GetExpiredExludedRulesVendorCodes", New SqlParameter() {})
                ' ReadList must read every row here, because leaving the Using block through this
                ' Return disposes the reader before the caller gets the list.
                Return RepositoryMapper.ReadList(Of List(Of String))(reader)
            End Using
        End Function

        Public Function GetUnAppliedRulesVendorCodes() As IList(Of String) Implements IVendorItemEntityRuleRepository.GetUnAppliedRulesVendorCodes
            Using reader As IDataReader = DataUtility.ExecuteReader("VendorItemEntityRule_GetUnAppliedRulesVendorCodes", New SqlParameter() {})
                Return RepositoryMapper.ReadList(Of List(Of String))(reader)
            End Using
        End Function

        ''' <summary>
        ''' Same read-then-dispose pattern as the methods above, but the whole id list is handed to
        ''' RepositoryMapper.Parameters under the single name entityIdList rather than as one
        ''' parameter per id.
        ''' </summary>
        Public Function GetVendorCodesByEntityIds(ByVal entityIdList As List(Of Long)) As IList(Of String) Implements IVendorItemEntityRuleRepository.GetVendorCodesByEntityIds
            Using reader As IDataReader = DataUtility.ExecuteReader("VendorItemEntityRule_GetVendorCodesByEntityIds", RepositoryMapper.Parameters("entityIdList", entityIdList))
                Return RepositoryMapper.ReadList(Of List(Of String))(reader)
            End Using
        End Function
    End Class

End Namespace
