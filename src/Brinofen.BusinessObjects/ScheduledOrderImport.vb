Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a scheduled order import record. The values dictionary goes to ImportRecordBase first,
    ''' and the constructor then reads the entity, both dates and the duplicate flag back through
    ''' Field by key.
    ''' </summary>
    Public Class ScheduledOrderImport
        Inherits ImportRecordBase

        Public Property EntityID As Long
        Public Property DeliveryDate As DateTime
        Public Property OrderDate As DateTime
        Public Property SkipDuplicates As Boolean

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            EntityID = Field(Of Long)("EntityID")
            DeliveryDate = Field(Of DateTime)("DeliveryDate")
            OrderDate = Field(Of DateTime)("OrderDate")
            SkipDuplicates = Field(Of Boolean)("SkipDuplicates")
        End Sub

    End Class

End Namespace
