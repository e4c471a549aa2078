Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One occurrence of an ActionItem on a day, stored or generated from the item's pattern.
    ''' </summary>
    <Serializable()>
    Public Class ActionItemInstance

        Public Enum StatusType
            Scheduled = 0
            Pending = 1
            Ordered = 2
            Complete = 3
            Completed = 4
            PartiallyComplete = 5
            NotComplete = 6
            DerivedComplete = 7
            NoData = 8
        End Enum

        Public Enum ConnectedStatusType
            Connected = 0
            Detached = 1
            Disconnected = 2
        End Enum

        Public Property ActionItemInstanceID As Integer
        Public Property ActionItemID As Integer
        Public Property ActionItem As ActionItem
        ''' <summary>
        ''' Long.MinValue is the starting value; the generating constructor copies the item's
        ''' EntityID over it, and the record constructor passes it as ReadField's third argument.
        ''' </summary>
        Public Property EntityID As Long = Long.MinValue
        Public Property ActionItemDate As Date
        ''' <summary>
        ''' Keeps the pattern day after ActionItemDate is moved; ActionItemInstanceList matches
        ''' occurrences on this date.
        ''' </summary>
        Public Property OriginalDate As Date
        Public Property Status As StatusType
        Public Property ConnectedStatus As ConnectedStatusType
        Public Property Title As String
        Public Property Description As String
        Public Property Notes As String
        Public Property IsDerived As Boolean
        Public Property DerivedItemOffset As Integer
        ''' <summary>
        ''' The linked derived occurrence; ActionItemFactory.CreateDerivedItemInstance clears it on
        ''' the copies it makes.
        ''' </summary>
        Public Property DerivedInstance As ActionItemInstance
        Public Property TransactionSupplyOrderID As Long
        Public Property TransactionSalesOrderID As Long
        Public Property Flags As Integer

        Public Sub New()
        End Sub

        ''' <summary>A generated, not yet stored occurrence of the item on the day.</summary>
        Public Sub New(ByVal item As ActionItem, ByVal day As Date)
            ' ActionItemInstanceID stays 0 and Status stays Scheduled, the enum's zero, which
            ' marks an occurrence not yet stored. Both dates start on the given day.
            ' DerivedItemOffset is copied from the item so a derived instance can be made from the
            ' instance alone. item must not be Nothing.
            ActionItem = item
            ActionItemID = item.ActionItemID
            EntityID = item.EntityID
            ActionItemDate = day
            OriginalDate = day
            Title = item.Title
            Description = item.Description
            DerivedItemOffset = item.DerivedItemOffset
        End Sub

        ''' <summary>
        ''' ActionItem reads column names such as Status, Title, EntityID and DerivedItemOffset too,
        ''' so with loadItem the nested item takes the same values from this row as the instance.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord, ByVal loadItem As Boolean)
            ActionItemInstanceID = ReadField(record, "ActionItemInstanceID")
            ActionItemID = ReadField(record, "ActionItemID")
            EntityID = ReadField(record, "EntityID", Long.MinValue)
            ActionItemDate = ReadField(record, "ActionItemDate")
            OriginalDate = ReadField(record, "OriginalDate")
            Status = ReadField(record, "Status")
            ConnectedStatus = ReadField(record, "ConnectedStatus")
            Title = ReadField(record, "Title")
            Description = ReadField(record, "Description")
            Notes = ReadField(record, "Notes")
            IsDerived = ReadField(record, "IsDerived")
            DerivedItemOffset = ReadField(record, "DerivedItemOffset")
            TransactionSupplyOrderID = ReadField(record, "TransactionSupplyOrderID")
            ' Unlike TransactionSupplyOrderID, this field passes Long.MinValue as ReadField's
            ' third argument.
            TransactionSalesOrderID = ReadField(record, "TransactionSalesOrderID", Long.MinValue)
            Flags = ReadField(record, "Flags")
            If loadItem Then ActionItem = New ActionItem(record)
        End Sub

        ''' <summary>
        ''' Gives code in this assembly access to the protected MemberwiseClone. The copy is
        ''' shallow: ActionItem and DerivedInstance stay shared with the original until they are
        ''' reassigned.
        ''' </summary>
        Friend Function MemberwiseCopy() As Object
            Return MemberwiseClone()
        End Function

    End Class

End Namespace
