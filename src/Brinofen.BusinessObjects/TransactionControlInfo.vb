Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One control-info record from a register: entity, period, POS and system ids, day and shift
    ''' numbers, the clerk, and the control-info amount and count.
    ''' </summary>
    Public Class TransactionControlInfo

        Public Property OwnerEntityID As Long
        ''' <summary>
        ''' ControlInfoID and TransactionControlInfoID are read from two different columns, and
        ''' neither one sets the other.
        ''' </summary>
        Public Property ControlInfoID As Long
        Public Property EntityID As Long
        Public Property EntityTypeID As Long
        Public Property TransactionDate As DateTime
        Public Property RegisterNumber As Integer
        Public Property FiscalYear As Integer
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime
        Public Property PeriodNo As Integer
        Public Property PolledDataID As Long
        Public Property POSTransactionID As Long
        ''' <summary>
        ''' OtherInfo1 to OtherInfo3 are free strings whose passed default is Nothing, not an empty
        ''' string.
        ''' </summary>
        Public Property OtherInfo1 As String
        ''' <summary>
        ''' CurrentDayNumber and CurrentShiftNumber are stored as read, and nothing here checks them
        ''' against BusinessDay or TransactionDate.
        ''' </summary>
        Public Property CurrentDayNumber As Integer
        Public Property CurrentShiftNumber As Integer
        Public Property OtherInfo2 As String
        Public Property OtherInfo3 As String
        Public Property SystemTransactionID As Long
        Public Property BusinessDay As DateTime
        Public Property ClerkID As Long
        Public Property ClerkName As String
        Public Property ControlInfoAmount As Decimal
        Public Property ControlInfoCount As Integer
        Public Property TransactionControlInfoID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills all 24 properties from the reader's current row without calling Read, so the
        ''' caller must position the reader first. Columns are matched by name, so their order in
        ''' the query does not matter.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            OwnerEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OwnerEntityID", Nothing)
            ControlInfoID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ControlInfoID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            EntityTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityTypeID", Nothing)
            ' The Nothing argument becomes DateTime.MinValue for the date properties and 0 for the
            ' numeric ids and counts.
            TransactionDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "TransactionDate", Nothing)
            RegisterNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "RegisterNumber", Nothing)
            FiscalYear = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FiscalYear", Nothing)
            StartDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StartDate", Nothing)
            EndDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EndDate", Nothing)
            PeriodNo = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PeriodNo", Nothing)
            PolledDataID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PolledDataID", Nothing)
            POSTransactionID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "POSTransactionID", Nothing)
            OtherInfo1 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OtherInfo1", Nothing)
            CurrentDayNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CurrentDayNumber", Nothing)
            CurrentShiftNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CurrentShiftNumber", Nothing)
            OtherInfo2 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OtherInfo2", Nothing)
            OtherInfo3 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OtherInfo3", Nothing)
            SystemTransactionID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SystemTransactionID", Nothing)
            BusinessDay = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "BusinessDay", Nothing)
            ClerkID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ClerkID", Nothing)
            ClerkName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ClerkName", Nothing)
            ' ControlInfoAmount and ControlInfoCount are read independently, and nothing here
            ' checks any link between them.
            ControlInfoAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ControlInfoAmount", Nothing)
            ControlInfoCount = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ControlInfoCount", Nothing)
            TransactionControlInfoID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionControlInfoID", Nothing)
        End Sub

    End Class

End Namespace
