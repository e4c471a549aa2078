Namespace Global.Brinofen.BusinessObjects.Projections

    ''' <summary>
    ''' Marked Serializable. The constructor reads PromotionName, CannibalisedSalesItem,
    ''' AdjustmentPercentage, MirrorStartDate and MirrorEndDate. It does not set
    ''' CannibalisedSalesItemID, ActualMirrorStartDate or ActualAdjustmentPercentage, so those keep
    ''' their defaults.
    ''' </summary>
    <Serializable()>
    Public Class ForecastCannibalisationImport
        Inherits ImportRecordBase

        Public Property CannibalisedSalesItemID As Long?
        Public Property ActualMirrorStartDate As DateTime?
        Public Property ActualAdjustmentPercentage As Decimal?
        Public Property PromotionName As String
        Public Property CannibalisedSalesItem As String
        Public Property AdjustmentPercentage As String
        Public Property MirrorStartDate As String
        Public Property MirrorEndDate As DateTime
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            PromotionName = Field(Of String)("PromotionName")
            CannibalisedSalesItem = Field(Of String)("CannibalisedSalesItem")
            AdjustmentPercentage = Field(Of String)("AdjustmentPercentage")
            MirrorStartDate = Field(Of String)("MirrorStartDate")
            ' MirrorEndDate is read as a non-nullable DateTime, while MirrorStartDate is read as
            ' text.
            MirrorEndDate = Field(Of DateTime)("MirrorEndDate")
        End Sub

    End Class

End Namespace
