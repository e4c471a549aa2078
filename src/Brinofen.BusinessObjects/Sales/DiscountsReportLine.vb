Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class DiscountsReportLine

        Public Property EntityID As Long
        Public Property Entity As String
        ''' <summary>
        ''' Same Short type as DiscountType.DiscountTypeID.
        ''' </summary>
        Public Property DiscountTypeID As Short
        Public Property Description As String
        ''' <summary>
        ''' Held as Double while Amount is Decimal, so quantities may carry binary rounding that
        ''' amounts do not.
        ''' </summary>
        Public Property Quantity As Double
        Public Property Amount As Decimal

        ''' <summary>
        ''' Leaves all properties at defaults: 0 for numbers, Nothing for Entity and Description.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
            EntityID = ReadField(row, "EntityID")
            Entity = ReadField(row, "Entity")
            DiscountTypeID = ReadField(row, "DiscountTypeID")
            Description = ReadField(row, "Description")
            Quantity = ReadField(row, "Quantity")
            Amount = ReadField(row, "Amount")
        End Sub

    End Class

End Namespace
