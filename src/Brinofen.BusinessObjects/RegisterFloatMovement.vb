Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One movement row for a register float. Its RegisterFloatMovementSummaryID and FloatNumber
    ''' are the keys that RegisterFloatMovementSummaryList.FindById and FindByFloatNumber search on,
    ''' so a movement can be matched to its summary.
    ''' </summary>
    Public Class RegisterFloatMovement

        Public Property SyncId As Guid
        Public Property EntityID As Long
        ''' <summary>
        ''' This is a Long, while RegisterFloatMovementType is an Integer-based enum numbered 1 to
        ''' 4, so comparing the two needs a conversion, and a value of 0 matches no member.
        ''' </summary>
        Public Property RegisterFloatMovementTypeID As Long
        Public Property StoreTimeStamp As DateTime
        Public Property CalendarDay As DateTime
        Public Property FloatNumber As Integer
        Public Property Amount As Decimal
        ''' <summary>
        ''' ExpectedAmount and Variance are read as stored; nothing here computes Variance from
        ''' Amount and ExpectedAmount, so changing one leaves the others as they were.
        ''' </summary>
        Public Property ExpectedAmount As Decimal
        Public Property Variance As Decimal
        ''' <summary>
        ''' RunningTotal and RunningTotalAllRegisterFloats are likewise stored values, and adding,
        ''' removing or editing movements in a list does not recalculate them.
        ''' </summary>
        Public Property RunningTotal As Decimal
        Public Property RunningTotalAllRegisterFloats As Decimal
        Public Property ManagerID As Long
        Public Property TeamMemberID As Long
        Public Property ReferenceID As Long
        Public Property IsCurrentValue As Boolean
        Public Property RegisterFloatMovementSummaryID As Long
        Public Property RegisterFloatMovementID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row without calling Read. Every property is a non-nullable value type,
        ''' so an absent value can only show as that type's default, such as Guid.Empty, 0 or
        ''' DateTime.MinValue, and code that reads these objects cannot tell it from a real zero.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SyncId = MxDataUtility.TryGetValueFromReader(Of Guid)(reader, "SyncId", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            RegisterFloatMovementTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "RegisterFloatMovementTypeID", Nothing)
            StoreTimeStamp = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StoreTimeStamp", Nothing)
            CalendarDay = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CalendarDay", Nothing)
            FloatNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FloatNumber", Nothing)
            Amount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Amount", Nothing)
            ExpectedAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ExpectedAmount", Nothing)
            Variance = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Variance", Nothing)
            RunningTotal = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "RunningTotal", Nothing)
            RunningTotalAllRegisterFloats = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "RunningTotalAllRegisterFloats", Nothing)
            ManagerID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ManagerID", Nothing)
            TeamMemberID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TeamMemberID", Nothing)
            ReferenceID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ReferenceID", Nothing)
            IsCurrentValue = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsCurrentValue", Nothing)
            RegisterFloatMovementSummaryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "RegisterFloatMovementSummaryID", Nothing)
            RegisterFloatMovementID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "RegisterFloatMovementID", Nothing)
        End Sub

    End Class

End Namespace
