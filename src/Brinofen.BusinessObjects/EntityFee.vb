Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A fee charged to an entity from a date: its rate, what it applies to, its concession and its tax code.</summary>
    Public Class EntityFee

        ''' <summary>
        ''' The property and its column are spelled EntityFeeId, with a lower-case d, unlike the
        ''' other IDs.
        ''' </summary>
        Public Property EntityFeeId As Long
        Public Property EntityID As Long
        Public Property FeeID As Long
        Public Property FeeTitle As String
        Public Property FeeTypeID As Long
        ''' <summary>
        ''' Fee and CurrentFee come from separate columns; this class keeps no rule between them.
        ''' </summary>
        Public Property Fee As Decimal
        Public Property CurrentFee As Decimal
        Public Property FeeApplyObjectID As Long
        Public Property FeeApplyObjectName As String
        ''' <summary>
        ''' Holds formula text only; nothing in this class parses or evaluates it.
        ''' </summary>
        Public Property FeeApplyObjectFormula As String
        ''' <summary>
        ''' The brackets escape the Date keyword.
        ''' </summary>
        Public Property [Date] As DateTime
        ''' <summary>
        ''' IsInConcession, ConcEntityFeeID and ConcStartDate are read independently, so a row may
        ''' set an ID or a date even when the flag is False.
        ''' </summary>
        Public Property IsInConcession As Boolean
        Public Property ConcEntityFeeID As Long
        Public Property ConcStartDate As DateTime
        ''' <summary>
        ''' IsFeeTaxable, TaxCode and Tax are also read independently; Tax is not computed from Fee
        ''' here.
        ''' </summary>
        Public Property IsFeeTaxable As Boolean
        Public Property TaxCode As Short
        Public Property Tax As Decimal
        ''' <summary>
        ''' AccountsLinkID has the same column name that DirectDebitBatch reads.
        ''' </summary>
        Public Property AccountsLinkID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads all eighteen columns from the current row; EntityFeeList calls Read before each
        ''' call.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            EntityFeeId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityFeeId", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            FeeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FeeID", Nothing)
            FeeTitle = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FeeTitle", Nothing)
            FeeTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FeeTypeID", Nothing)
            Fee = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Fee", Nothing)
            CurrentFee = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "CurrentFee", Nothing)
            FeeApplyObjectID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FeeApplyObjectID", Nothing)
            FeeApplyObjectName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FeeApplyObjectName", Nothing)
            FeeApplyObjectFormula = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FeeApplyObjectFormula", Nothing)
            [Date] = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "Date", Nothing)
            IsInConcession = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsInConcession", Nothing)
            ConcEntityFeeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ConcEntityFeeID", Nothing)
            ConcStartDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ConcStartDate", Nothing)
            IsFeeTaxable = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsFeeTaxable", Nothing)
            TaxCode = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "TaxCode", Nothing)
            Tax = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Tax", Nothing)
            AccountsLinkID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AccountsLinkID", Nothing)
        End Sub

    End Class

End Namespace
