Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One item's count at one location: up to four quantities, each in its own unit.</summary>
    Public Class TransactionStockCountLocationDetail

        ''' <summary>
        ''' The only value is Normal, which is also the enum's zero, so every new instance starts
        ''' with Outcome set to Normal.
        ''' </summary>
        Public Enum OutcomeStatus
            Normal = 0
        End Enum

        ''' <summary>
        ''' Pending is the zero value, so Complete reads Pending until a constructor or caller sets
        ''' it to something else.
        ''' </summary>
        Public Enum CompleteStatus
            Pending = 0
        End Enum

        Public Property ItemID As Long
        Public Property StockCount As Decimal
        Public Property StockOnHand1 As Decimal
        Public Property StockOnHand2 As Decimal
        Public Property StockOnHand3 As Decimal
        Public Property StockOnHand4 As Decimal
        Public Property StockUnit1 As String
        Public Property StockUnit2 As String
        Public Property StockUnit3 As String
        Public Property StockUnit4 As String
        Public Property EntityID As Long
        ''' <summary>
        ''' Only the full constructor sets ApplyDate, ClerkID, ClerkName, Outcome and Complete. Rows
        ''' loaded through the reader constructor keep Nothing, 0, Nothing, Normal and Pending.
        ''' </summary>
        Public Property ApplyDate As DateTime?
        Public Property ClerkID As Long
        Public Property ClerkName As String
        Public Property LocationID As Long
        Public Property Outcome As OutcomeStatus
        Public Property Complete As CompleteStatus
        ''' <summary>
        ''' Apply and ReadyToApply are True after the full constructor and False after the
        ''' parameterless one. After the reader constructor they hold whatever the row holds.
        ''' </summary>
        Public Property Apply As Boolean
        Public Property ReadyToApply As Boolean
        ''' <summary>
        ''' The full constructor stamps this with local Date.Now, and the reader constructor reads
        ''' it from the CreateDate column. The parameterless constructor leaves it at
        ''' DateTime.MinValue.
        ''' </summary>
        Public Property CreateDate As DateTime
        Public Property CountTime As DateTime?
        ''' <summary>
        ''' Only the reader constructor sets this; the full constructor leaves it Nothing.
        ''' </summary>
        Public Property VendorEntityItemID As Long?

        Public Sub New()
        End Sub

        ''' <summary>The count's own fields, then its other fields; of those only the count time (the second) is kept. The line holds its counted quantities, so it is to be applied and ready to apply.</summary>
        Public Sub New(ByVal itemID As Long, ByVal stockCount As Decimal, ByVal stockOnHand1 As Decimal, ByVal stockOnHand2 As Decimal,
                       ByVal stockOnHand3 As Decimal, ByVal stockOnHand4 As Decimal, ByVal stockUnit1 As String, ByVal stockUnit2 As String,
                       ByVal stockUnit3 As String, ByVal stockUnit4 As String, ByVal entityID As Long, ByVal applyDate As DateTime?,
                       ByVal clerkID As Long, ByVal clerkName As String, ByVal locationID As Long, ByVal outcome As OutcomeStatus,
                       ByVal complete As CompleteStatus, ParamArray ByVal otherFields() As Object)
            Me.ItemID = itemID
            Me.StockCount = stockCount
            Me.StockOnHand1 = stockOnHand1
            Me.StockOnHand2 = stockOnHand2
            Me.StockOnHand3 = stockOnHand3
            Me.StockOnHand4 = stockOnHand4
            Me.StockUnit1 = stockUnit1
            Me.StockUnit2 = stockUnit2
            Me.StockUnit3 = stockUnit3
            Me.StockUnit4 = stockUnit4
            Me.EntityID = entityID
            Me.ApplyDate = applyDate
            Me.ClerkID = clerkID
            Me.ClerkName = clerkName
            Me.LocationID = locationID
            Me.Outcome = outcome
            Me.Complete = complete
            Apply = True
            ReadyToApply = True
            ' The length check keeps index 1 in range, so with zero or one extra arguments
            ' CountTime stays Nothing. For example, extra arguments (x, t) set CountTime to t, and
            ' a Nothing in place of t also leaves it unset. CDate throws InvalidCastException if
            ' the value can't be converted to a date, DBNull.Value included.
            If otherFields.Length > 1 AndAlso otherFields(1) IsNot Nothing Then CountTime = CDate(otherFields(1))
            ' This is set last, so CreateDate is the local time, not UTC, at the end of
            ' construction.
            CreateDate = Date.Now
        End Sub

        ''' <summary>
        ''' Reads the current row only, so the caller must already have called Read, as
        ''' TransactionStockCountLocationDetailList does before each construction.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            StockCount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "StockCount", Nothing)
            StockOnHand1 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "StockOnHand1", Nothing)
            StockOnHand2 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "StockOnHand2", Nothing)
            StockOnHand3 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "StockOnHand3", Nothing)
            StockOnHand4 = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "StockOnHand4", Nothing)
            StockUnit1 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StockUnit1", Nothing)
            StockUnit2 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StockUnit2", Nothing)
            StockUnit3 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StockUnit3", Nothing)
            StockUnit4 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StockUnit4", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            LocationID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "LocationID", Nothing)
            Apply = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Apply", Nothing)
            ReadyToApply = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ReadyToApply", Nothing)
            CreateDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CreateDate", Nothing)
            ' CountTime and VendorEntityItemID are read as nullable types, so unlike the other
            ' properties they can hold Nothing.
            CountTime = MxDataUtility.TryGetValueFromReader(Of DateTime?)(reader, "CountTime", Nothing)
            VendorEntityItemID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "VendorEntityItemID", Nothing)
        End Sub

    End Class

End Namespace
