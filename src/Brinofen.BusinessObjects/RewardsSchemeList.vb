Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a rewards scheme with its reward type, currency, default flag and two conversion
    ''' rates; RewardsSchemeList builds one of these per reader row.
    ''' </summary>
    Public Class RewardsScheme

        Public Property RewardsSchemeID As Long
        Public Property SchemeName As String
        Public Property RewardType As String
        Public Property IsDefault As Boolean
        Public Property CurrencyID As Long
        Public Property ConversionRate As Double
        Public Property RedeemConversionRate As Double

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current row. IsDefault is converted from ReadField's result, so a numeric
        ''' 0 gives False and any other number gives True; the two rates are read independently.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            RewardsSchemeID = ReadField(reader, "RewardsSchemeID")
            SchemeName = ReadField(reader, "SchemeName")
            RewardType = ReadField(reader, "RewardType")
            IsDefault = ReadField(reader, "IsDefault")
            CurrencyID = ReadField(reader, "CurrencyID")
            ConversionRate = ReadField(reader, "ConversionRate")
            RedeemConversionRate = ReadField(reader, "RedeemConversionRate")
        End Sub

    End Class

    Public Class RewardsSchemeList
        Inherits List(Of RewardsScheme)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Consumes the remaining rows of the current result set, passing the flag on; an empty
        ''' result gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New RewardsScheme(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
