Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One sales item's counts for one interval of an imported forecast.</summary>
    Public Class SalesItemDetailImport

        Public Property IntervalStart As DateTime
        Public Property SalesItemCode As String
        Public Property ServiceType As String
        Public Property LastYearCount As Decimal
        Public Property TransactionCount As Decimal

    End Class

End Namespace
