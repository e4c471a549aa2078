Imports Brinofen.BusinessObjects.Mobile
Imports System.Data.SqlClient

''' <summary>
''' Adds the supply orders that mobile clients create. A MobileCreatedOrderClient carries only its
''' ID (no entity, supplier or lines), so there is nothing yet to add; the error list stays empty.
''' </summary>
Public Class MobileCreatedOrderClientService

    Public Shared Function AddOrder(ByVal order As MobileCreatedOrderClient, ByVal transaction As SqlTransaction) As List(Of String)
        Return New List(Of String)
    End Function

End Class
