Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' No money amounts are read into this class; its fields match DailyDashboardDMReportData one
    ''' for one.
    ''' </summary>
    Public Class DailyDashboardSales

        Public Property StoreName As String
        Public Property WeekEndingDate As DateTime
        Public Property WeekEndDate As DateTime
        Public Property EntityName As String
        Public Property PeriodNo As String
        Public Property ReportDate As DateTime
        ''' <summary>
        ''' Forecast is held as text, so it is not summed or compared numerically here.
        ''' </summary>
        Public Property Forecast As String
        Public Property FormatDate As String
        Public Property ShowDetails As Boolean
        Public Property IsSales As Integer
        Public Property Entity As String
        ''' <summary>
        ''' The empty constructor leaves every field at its type default for callers to fill.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the same eleven columns, in the same order, as DailyDashboardDMReportData; each
        ''' call passes Nothing as the third argument, which for DateTime, Boolean and Integer
        ''' becomes DateTime.MinValue, False and 0.
        ''' </summary>
        Public Sub New(ByVal row As DataRow)
            StoreName = MxDataUtility.TryGetValueFromRow(Of String)(row, "StoreName", Nothing)
            WeekEndingDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "WeekEndingDate", Nothing)
            WeekEndDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "WeekEndDate", Nothing)
            EntityName = MxDataUtility.TryGetValueFromRow(Of String)(row, "EntityName", Nothing)
            PeriodNo = MxDataUtility.TryGetValueFromRow(Of String)(row, "PeriodNo", Nothing)
            ' Each read is independent of the others, so the order of these lines has no effect on
            ' the result.
            ReportDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "ReportDate", Nothing)
            Forecast = MxDataUtility.TryGetValueFromRow(Of String)(row, "Forecast", Nothing)
            FormatDate = MxDataUtility.TryGetValueFromRow(Of String)(row, "FormatDate", Nothing)
            ShowDetails = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "ShowDetails", Nothing)
            IsSales = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "IsSales", Nothing)
            Entity = MxDataUtility.TryGetValueFromRow(Of String)(row, "Entity", Nothing)
        End Sub

    End Class

End Namespace
