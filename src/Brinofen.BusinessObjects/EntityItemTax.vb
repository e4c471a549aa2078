Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An entity item's tax rate and the date from which the item is taxed.</summary>
    Public Class EntityItemTax

        Public Property EntityID As Long
        Public Property ItemID As Long
        Public Property TaxableFlag As Boolean
        ''' <summary>
        ''' IsTaxable does not consult this rate.
        ''' </summary>
        Public Property Tax As Decimal
        Public Property EffectiveDate As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current record only; the caller must advance the reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            TaxableFlag = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "TaxableFlag", Nothing)
            Tax = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Tax", Nothing)
            EffectiveDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EffectiveDate", Nothing)
        End Sub

        ''' <summary>
        ''' True only when TaxableFlag is set and onDate is at or after EffectiveDate, with time of
        ''' day included: an EffectiveDate at 09:00 makes 08:00 on that same day not taxable.
        ''' </summary>
        Public Function IsTaxable(ByVal onDate As DateTime) As Boolean
            Return TaxableFlag AndAlso onDate >= EffectiveDate
        End Function

    End Class

End Namespace
