Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Inventory.Data.Interfaces

Namespace Global.Brinofen.Inventory.Data

    Partial Public Class EntityItemCostRepository
        Implements IEntityItemCostRepository

        ''' <summary>
        ''' All three arguments are untyped Objects passed straight on; the scalar goes through
        ''' CDec, so a Nothing result yields 0 while DBNull throws InvalidCastException.
        ''' </summary>
        Public Function GetCostByDate(ByVal fromEntityID As Object, ByVal itemID As Object, ByVal transferDate As Object) As Decimal Implements IEntityItemCostRepository.GetCostByDate
            Return CDec(DataUtility.ExecuteScalar("EntityItemCost_GetCostByDate", RepositoryMapper.Parameters("fromEntityID,itemID,transferDate", fromEntityID, itemID, transferDate)))
        End Function
    End Class

End Namespace
