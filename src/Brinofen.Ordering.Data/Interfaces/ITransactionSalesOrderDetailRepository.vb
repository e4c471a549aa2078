Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.MxCustomisation
Imports Brinofen.Ordering.BusinessObjects
Imports Brinofen.Services.Models

Namespace Global.Brinofen.Ordering.Data.Interfaces

    Public Interface ITransactionSalesOrderDetailRepository
        ''' <summary>
        ''' The implementation answers this from one stored procedure that receives the reference,
        ''' entity ID and vendor ID.
        ''' </summary>
        Function DoesOrderExist(ByVal sReference As String, ByVal entityId As Long, ByVal vendorId As Long) As Boolean
    End Interface

End Namespace
