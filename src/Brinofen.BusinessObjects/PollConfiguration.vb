Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A flat record of 35 poll settings read from one row: ids and entity fields, a schedule group
    ''' prefixed Sched_, command and code strings, undefined group and sale item fallbacks, Calc
    ''' flags, and IP checking.
    ''' </summary>
    Public Class PollConfiguration

        ''' <summary>
        ''' Kept as text. PollPosSystemLookup values are integers, so comparing against one, such as
        ''' NewWave = 1, needs a conversion between "1" and 1.
        ''' </summary>
        Public Property POSSystem As String
        Public Property AllowPOSProductUpdate As Boolean
        Public Property AllowPOSStaffUpdate As Boolean
        Public Property PollConfigurationID As Long
        Public Property EntityID As Long
        Public Property Entity As String
        Public Property Comments As String
        Public Property IsPolled As Boolean
        Public Property PollEntityID As Long
        Public Property Overwrite As Boolean
        ''' <summary>
        ''' The property and its column string share this spelling, so the column name in the
        ''' constructor must match the database exactly as written.
        ''' </summary>
        Public Property UseDefaultTransalation As Boolean
        Public Property ApplyCode As String
        ''' <summary>
        ''' The Sched_ values are stored as String, Integer, DateTime, Integer and two Booleans.
        ''' Nothing here checks them against each other.
        ''' </summary>
        Public Property Sched_PollEach As String
        Public Property Sched_DayOfWeek As Integer
        Public Property Sched_Time As DateTime
        Public Property Sched_Retries As Integer
        Public Property Sched_NotifyFailure As Boolean
        Public Property Sched_NotifySuccess As Boolean
        Public Property Trigger_Code As String
        Public Property PollCommand As String
        Public Property ExecuteCode As String
        Public Property UndefinedGroup As String
        ''' <summary>
        ''' Each undefined name and its Long id are read from separate columns and kept side by
        ''' side.
        ''' </summary>
        Public Property UndefinedGroupID As Long
        Public Property UndefinedSaleItem As String
        Public Property UndefinedSaleItemID As Long
        ''' <summary>
        ''' The four Calc flags are independent Booleans; a column that produces the Nothing default
        ''' leaves the flag False.
        ''' </summary>
        Public Property CalcCategories As Boolean
        Public Property CalcFinancial As Boolean
        Public Property CalcVariance As Boolean
        Public Property CalcSalesGeneral As Boolean
        Public Property BackAfterMidnight As Boolean
        Public Property PrintRewardsSummary As Boolean
        ''' <summary>
        ''' IPAddress is plain text. CheckIPAddress is a separate flag, and no comparison is made in
        ''' this class.
        ''' </summary>
        Public Property IPAddress As String
        Public Property CheckIPAddress As Boolean
        Public Property POSStatus As Integer
        Public Property POSStoreCode As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills all 35 properties from the current row, one read per column named after its
        ''' property. Adding a setting means adding both a property and a line here. The order of
        ''' reads has no effect since each is by name. Call only after Read has returned True.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            POSSystem = MxDataUtility.TryGetValueFromReader(Of String)(reader, "POSSystem", Nothing)
            ' For Boolean, Integer and Long reads the Nothing argument is False or 0, so a flag or
            ' id of 0 can mean the column gave no value.
            AllowPOSProductUpdate = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "AllowPOSProductUpdate", Nothing)
            AllowPOSStaffUpdate = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "AllowPOSStaffUpdate", Nothing)
            PollConfigurationID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PollConfigurationID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            Entity = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Entity", Nothing)
            Comments = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Comments", Nothing)
            IsPolled = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsPolled", Nothing)
            ' PollEntityID is a separate Long beside EntityID; the two are read from different
            ' columns.
            PollEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PollEntityID", Nothing)
            Overwrite = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Overwrite", Nothing)
            UseDefaultTransalation = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UseDefaultTransalation", Nothing)
            ApplyCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ApplyCode", Nothing)
            Sched_PollEach = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Sched_PollEach", Nothing)
            Sched_DayOfWeek = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Sched_DayOfWeek", Nothing)
            ' Sched_Time is a full DateTime, and its Nothing default is DateTime.MinValue.
            Sched_Time = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "Sched_Time", Nothing)
            Sched_Retries = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Sched_Retries", Nothing)
            Sched_NotifyFailure = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Sched_NotifyFailure", Nothing)
            Sched_NotifySuccess = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Sched_NotifySuccess", Nothing)
            Trigger_Code = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Trigger_Code", Nothing)
            PollCommand = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PollCommand", Nothing)
            ExecuteCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ExecuteCode", Nothing)
            UndefinedGroup = MxDataUtility.TryGetValueFromReader(Of String)(reader, "UndefinedGroup", Nothing)
            UndefinedGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "UndefinedGroupID", Nothing)
            UndefinedSaleItem = MxDataUtility.TryGetValueFromReader(Of String)(reader, "UndefinedSaleItem", Nothing)
            UndefinedSaleItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "UndefinedSaleItemID", Nothing)
            CalcCategories = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "CalcCategories", Nothing)
            CalcFinancial = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "CalcFinancial", Nothing)
            CalcVariance = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "CalcVariance", Nothing)
            CalcSalesGeneral = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "CalcSalesGeneral", Nothing)
            BackAfterMidnight = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "BackAfterMidnight", Nothing)
            PrintRewardsSummary = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "PrintRewardsSummary", Nothing)
            IPAddress = MxDataUtility.TryGetValueFromReader(Of String)(reader, "IPAddress", Nothing)
            CheckIPAddress = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "CheckIPAddress", Nothing)
            POSStatus = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "POSStatus", Nothing)
            ' POSStoreCode stays a String like POSSystem and the other codes.
            POSStoreCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "POSStoreCode", Nothing)
        End Sub

    End Class

End Namespace
