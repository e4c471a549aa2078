Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One imported item summary row, with quantities, costs and usage for an item on a business
    ''' day at a store, filled from a dictionary of field values through the base class.
    ''' </summary>
    Public Class ExternalItemSummaryImport
        Inherits ImportRecordBase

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
        Public Property ExternalLinkID As Long
        ''' <summary>
        ''' ImportMapSourceID, ImportEntityID and ImportCacheKeyExtras are not read from values in
        ''' the constructor, so they keep 0 or Nothing until a caller sets them.
        ''' </summary>
        Public Property ImportMapSourceID As Long
        Public Property ImportEntityID As Long
        Public Property ImportCacheKeyExtras As String
        Public Property StoreNumber As String
        Public Sub New(ByVal values As IDictionary)
            ' MyBase.New must be the first statement, so the base class receives the values before
            ' any Field call below.
            MyBase.New(values)
            BeginQuantity = Field(Of Decimal)("BeginQuantity")
            EntityID = Field(Of Long)("EntityID")
            ' BusinessDay, UnitType, TheoreticalUsage and ActualUsage are kept as strings and are
            ' not parsed into dates or numbers here.
            BusinessDay = Field(Of String)("BusinessDay")
            ItemID = Field(Of Long)("ItemID")
            UnitType = Field(Of String)("UnitType")
            TheoreticalUsage = Field(Of String)("TheoreticalUsage")
            ReceivedQuantity = Field(Of Decimal)("ReceivedQuantity")
            TransferQuantity = Field(Of Decimal)("TransferQuantity")
            WasteQuantity = Field(Of Decimal)("WasteQuantity")
            EndQuantity = Field(Of Decimal)("EndQuantity")
            ActualUsage = Field(Of String)("ActualUsage")
            VarianceQuantity = Field(Of Decimal)("VarianceQuantity")
            VarianceCost = Field(Of Decimal)("VarianceCost")
            VariancePercentage = Field(Of Decimal)("VariancePercentage")
            PercentageOfSales = Field(Of Decimal)("PercentageOfSales")
            ActualCost = Field(Of Decimal)("ActualCost")
            ExternalItemSummaryID = Field(Of Long)("ExternalItemSummaryID")
            ExternalLinkID = Field(Of Long)("ExternalLinkID")
            StoreNumber = Field(Of String)("StoreNumber")
        End Sub

    End Class

End Namespace
