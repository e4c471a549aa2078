Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Links EntityID to RoyaltyGroupID and keeps the fixed and variable adfund and service fee
    ''' amounts as four separate values.
    ''' </summary>
    Public Class EntityRoyaltyGroup

        Public Property EntityRoyaltyGroupID As Long
        Public Property EntityID As Long
        Public Property RoyaltyGroupID As Long
        ''' <summary>
        ''' Nothing in this class combines the fixed and variable amounts; each one is kept as it
        ''' was read.
        ''' </summary>
        Public Property FixedAdfundAmount As Decimal
        Public Property FixedServiceFeeAmount As Decimal
        Public Property VariableAdfundAmount As Decimal
        Public Property VariableServiceFeeAmount As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current record's seven columns by name; here Nothing as the third argument
        ''' means 0 for each Long and Decimal target.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            EntityRoyaltyGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityRoyaltyGroupID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            RoyaltyGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "RoyaltyGroupID", Nothing)
            FixedAdfundAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "FixedAdfundAmount", Nothing)
            FixedServiceFeeAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "FixedServiceFeeAmount", Nothing)
            VariableAdfundAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "VariableAdfundAmount", Nothing)
            VariableServiceFeeAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "VariableServiceFeeAmount", Nothing)
        End Sub

    End Class

End Namespace
