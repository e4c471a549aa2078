Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An interval's count of one inventory item of a forecast import.</summary>
    Public Class InventoryItemDetailImport

        Public Property IntervalStart As DateTime
        Public Property ItemCode As String
        Public Property ServiceType As String
        Public Property TransactionCount As Integer
        Public Property LastYearCount As Integer

    End Class

End Namespace
