Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Marked Serializable so instances can go through .NET runtime serialization. There is no
    ''' constructor logic, so callers fill each property themselves.
    ''' </summary>
    <Serializable()>
    Public Class TransactionSummary

        Public Property TransactionSummaryID As Long
        Public Property TransactionDate As DateTime
        Public Property CustomerName As String
        Public Property GrossSales As Decimal
        Public Property NetSales As Decimal
        Public Property Tax As Decimal

    End Class

End Namespace
