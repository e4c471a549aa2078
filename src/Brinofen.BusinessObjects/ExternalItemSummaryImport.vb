Namespace Global.Brinofen.BusinessObjects

    Public Class ExternalItemSummaryImport

        Public Property BeginQuantity As Decimal
        Public Property EntityID As Long
        Public Property BusinessDay As String
        Public Property ItemID As Long
        Public Property UnitType As String
        Public Property TheoreticalUsage As String
        Public Property ReceivedQuantity As Decimal
        Public Property TransferQuantity As Decimal
        Public Property WasteQuantity As Decimal
        Public Property EndQuantity As Decimal
        Public Property ActualUsage As String
        Public Property VarianceQuantity As Decimal
        Public Property VarianceCost As Decimal
        Public Property VariancePercentage As Decimal
        Public Property PercentageOfSales As Decimal
        Public Property ActualCost As Decimal
        Public Property ExternalItemSummaryID As Long

    End Class

End Namespace
