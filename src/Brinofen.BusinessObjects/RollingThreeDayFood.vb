Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds an item code, trading date and time out, period number, entity name, product level,
    ''' sales category and row heading, all taken from a single DataRow.
    ''' </summary>
    Public Class RollingThreeDayFood

        Public Property ItemCode As String
        Public Property TradingDate As DateTime
        Public Property TimeOut As DateTime
        Public Property PeriodNo As Integer
        ''' <summary>
        ''' Entity is held as a String, and this class has no EntityID.
        ''' </summary>
        Public Property Entity As String
        Public Property ProductLevel As Integer
        Public Property ItemSalesCategory As String
        Public Property RowHeading As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Built from a row of an already filled DataTable rather than from a reader, so no Read
        ''' call is involved; all eight columns are read by name.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            ItemCode = MxDataUtility.TryGetValueFromRow(Of String)(row, "ItemCode", Nothing)
            TradingDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "TradingDate", Nothing)
            TimeOut = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "TimeOut", Nothing)
            PeriodNo = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "PeriodNo", Nothing)
            Entity = MxDataUtility.TryGetValueFromRow(Of String)(row, "Entity", Nothing)
            ProductLevel = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "ProductLevel", Nothing)
            ItemSalesCategory = MxDataUtility.TryGetValueFromRow(Of String)(row, "ItemSalesCategory", Nothing)
            RowHeading = MxDataUtility.TryGetValueFromRow(Of String)(row, "RowHeading", Nothing)
        End Sub

    End Class

End Namespace
