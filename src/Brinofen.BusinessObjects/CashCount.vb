Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One cash count for an entity's business day. It stores every amount as read and computes
    ''' none of them.
    ''' </summary>
    <Serializable()>
    Public Class CashCount

        Public Property AmountToCompare As Double
        Public Property BusinessDay As DateTime
        Public Property ClerkName As String
        Public Property CompareAmountDetail1 As Double
        Public Property CompareAmountDetail2 As Double
        Public Property CompareAmountDetail3 As Double
        ''' <summary>
        ''' Eight numbered Double slots with no fixed meaning in this class.
        ''' </summary>
        Public Property Custom1 As Double
        Public Property Custom2 As Double
        Public Property Custom3 As Double
        Public Property Custom4 As Double
        Public Property Custom5 As Double
        Public Property Custom6 As Double
        Public Property Custom7 As Double
        Public Property Custom8 As Double
        ''' <summary>
        ''' Created empty with each instance, and neither constructor fills it, so callers can add
        ''' detail lines without a Nothing check.
        ''' </summary>
        Public Property Details As New CashCountDetailList
        Public Property DisplayName As String
        Public Property EntityID As Long
        ''' <summary>
        ''' A stored flag only; no total in this class leaves Custom1 out.
        ''' </summary>
        Public Property ExcludeTotalCustom1 As Boolean
        Public Property ManagerAuthorisationOverride As String
        Public Property ManagerID As Long
        ''' <summary>
        ''' Kept as a single string as read from the column.
        ''' </summary>
        Public Property Registers As String
        Public Property TimeStamp As DateTime
        ''' <summary>
        ''' Total, AmountToCompare and Variance are independent stored values; nothing here
        ''' recomputes Variance when either of the others changes, so an edit to one leaves the
        ''' others as they were.
        ''' </summary>
        Public Property Total As Double
        Public Property TransactionCashCountID As Long
        Public Property Used As Boolean
        Public Property UserID As Long
        Public Property Variance As Double
        Public Property VarianceReason As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads every scalar property from the same-named column through ReadField. Details is
        ''' left empty, and since the reader is not advanced here, the caller must position it
        ''' first, as CashCountList does.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            AmountToCompare = ReadField(record, "AmountToCompare")
            BusinessDay = ReadField(record, "BusinessDay")
            ClerkName = ReadField(record, "ClerkName")
            CompareAmountDetail1 = ReadField(record, "CompareAmountDetail1")
            CompareAmountDetail2 = ReadField(record, "CompareAmountDetail2")
            CompareAmountDetail3 = ReadField(record, "CompareAmountDetail3")
            Custom1 = ReadField(record, "Custom1")
            Custom2 = ReadField(record, "Custom2")
            Custom3 = ReadField(record, "Custom3")
            Custom4 = ReadField(record, "Custom4")
            Custom5 = ReadField(record, "Custom5")
            Custom6 = ReadField(record, "Custom6")
            Custom7 = ReadField(record, "Custom7")
            Custom8 = ReadField(record, "Custom8")
            DisplayName = ReadField(record, "DisplayName")
            EntityID = ReadField(record, "EntityID")
            ExcludeTotalCustom1 = ReadField(record, "ExcludeTotalCustom1")
            ManagerAuthorisationOverride = ReadField(record, "ManagerAuthorisationOverride")
            ManagerID = ReadField(record, "ManagerID")
            Registers = ReadField(record, "Registers")
            TimeStamp = ReadField(record, "TimeStamp")
            Total = ReadField(record, "Total")
            TransactionCashCountID = ReadField(record, "TransactionCashCountID")
            Used = ReadField(record, "Used")
            UserID = ReadField(record, "UserID")
            Variance = ReadField(record, "Variance")
            VarianceReason = ReadField(record, "VarianceReason")
        End Sub
    End Class

End Namespace
