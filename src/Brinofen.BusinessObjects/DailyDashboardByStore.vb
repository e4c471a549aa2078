Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class DailyDashboardByStore

        Public Property ReportDate As DateTime
        Public Property PeriodNo As String
        Public Property StoreName As String
        Public Property WeekEndingDate As DateTime
        Public Property WeekEndDate As DateTime
        Public Property EntityName As String
        Public Property Forecast As String
        Public Property FormatDate As String
        Public Property ShowDetails As Boolean
        Public Property IsSales As Integer
        Public Property Entity As String
        Public Property EntityID As Long
        Public Property NetSales As Decimal
        Public Property Customers As Integer
        Public Property LastYearNetSales As Decimal
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each column is read by name with Nothing as the third argument; VB converts that Nothing
        ''' to the target type's default, so the DateTime fields get DateTime.MinValue, ShowDetails
        ''' gets False, and the numeric fields get 0.
        ''' </summary>
        Public Sub New(ByVal row As DataRow)
            ' The first eleven columns are the same set DailyDashboardSales reads, in a different
            ' order; the last four are specific to this class.
            ReportDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "ReportDate", Nothing)
            PeriodNo = MxDataUtility.TryGetValueFromRow(Of String)(row, "PeriodNo", Nothing)
            StoreName = MxDataUtility.TryGetValueFromRow(Of String)(row, "StoreName", Nothing)
            ' WeekEndingDate and WeekEndDate come from two separate columns and are never compared
            ' or copied here.
            WeekEndingDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "WeekEndingDate", Nothing)
            WeekEndDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "WeekEndDate", Nothing)
            EntityName = MxDataUtility.TryGetValueFromRow(Of String)(row, "EntityName", Nothing)
            Forecast = MxDataUtility.TryGetValueFromRow(Of String)(row, "Forecast", Nothing)
            FormatDate = MxDataUtility.TryGetValueFromRow(Of String)(row, "FormatDate", Nothing)
            ShowDetails = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "ShowDetails", Nothing)
            ' IsSales is an Integer, not a Boolean, so it can hold values other than 0 and 1.
            IsSales = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "IsSales", Nothing)
            Entity = MxDataUtility.TryGetValueFromRow(Of String)(row, "Entity", Nothing)
            EntityID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "EntityID", Nothing)
            NetSales = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "NetSales", Nothing)
            Customers = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "Customers", Nothing)
            ' LastYearNetSales is only read; no change against NetSales is worked out in this
            ' class.
            LastYearNetSales = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "LastYearNetSales", Nothing)
        End Sub

    End Class

End Namespace
