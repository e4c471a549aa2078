Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One service event of a transaction summary, with the driver, clerk, device and entity
    ''' involved and a Decimal value. The reader and DataRow constructors fill the same 11
    ''' properties from same-named columns, through MxDataUtility's reader and row helpers
    ''' respectively.
    ''' </summary>
    Public Class TransactionServiceTime

        Public Property DriverID As Long
        Public Property DriverName As String
        Public Property ServiceTime As DateTime
        Public Property ServiceEvent As String
        Public Property Value As Decimal
        Public Property TransactionSummaryID As Long
        Public Property ClerkID As Long
        Public Property ClerkName As String
        ''' <summary>
        ''' Nullable, so a row with no device can keep DeviceID as Nothing instead of 0, unlike
        ''' DriverID and ClerkID, which have no empty state.
        ''' </summary>
        Public Property DeviceID As Long?
        Public Property EntityID As Long
        Public Property TransactionServiceTimeID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row without advancing it. The Nothing argument stands for 0,
        ''' DateTime.MinValue or a null reference, depending on the requested type.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            DriverID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "DriverID", Nothing)
            DriverName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "DriverName", Nothing)
            ServiceTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ServiceTime", Nothing)
            ServiceEvent = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ServiceEvent", Nothing)
            Value = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Value", Nothing)
            TransactionSummaryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionSummaryID", Nothing)
            ClerkID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ClerkID", Nothing)
            ClerkName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ClerkName", Nothing)
            ' Requesting Long? keeps a null DeviceID as Nothing. Requesting Long here would turn
            ' it into the same 0 used for real values.
            DeviceID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "DeviceID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            TransactionServiceTimeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionServiceTimeID", Nothing)
        End Sub

        ''' <summary>
        ''' Fills the same properties in the same order from a DataRow through TryGetValueFromRow,
        ''' for callers holding a table instead of a reader. Both constructors need to change
        ''' together when a column is added or renamed.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            DriverID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "DriverID", Nothing)
            DriverName = MxDataUtility.TryGetValueFromRow(Of String)(row, "DriverName", Nothing)
            ServiceTime = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "ServiceTime", Nothing)
            ServiceEvent = MxDataUtility.TryGetValueFromRow(Of String)(row, "ServiceEvent", Nothing)
            Value = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "Value", Nothing)
            TransactionSummaryID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "TransactionSummaryID", Nothing)
            ClerkID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "ClerkID", Nothing)
            ClerkName = MxDataUtility.TryGetValueFromRow(Of String)(row, "ClerkName", Nothing)
            DeviceID = MxDataUtility.TryGetValueFromRow(Of Long?)(row, "DeviceID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "EntityID", Nothing)
            TransactionServiceTimeID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "TransactionServiceTimeID", Nothing)
        End Sub

    End Class

End Namespace
