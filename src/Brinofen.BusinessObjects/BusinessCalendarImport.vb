Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One week of an imported business calendar.</summary>
    Public Class BusinessCalendarImport
        Inherits ImportRecordBase

        ''' <summary>
        ''' The year, quarter, month and week numbers are stored separately; none of them is derived
        ''' from the week dates.
        ''' </summary>
        Public Property FiscalYear As Integer
        Public Property QuarterNo As Integer
        Public Property MonthPeriodNo As Integer
        Public Property MonthPeriodName As String
        Public Property WeekPeriodNo As Integer
        Public Property WeekPeriodName As String
        Public Property WeekStartDate As Date
        Public Property WeekEndDate As Date
        Public Property Sequence As Integer

        Public Sub New(ByVal values As IDictionary)
            ' MyBase.New must be the first statement, so the base receives values before any Field
            ' call below runs.
            MyBase.New(values)
            ' Each property is read by its own key through the inherited Field(Of T), typed to
            ' match the property; nothing here checks that WeekStartDate precedes WeekEndDate or
            ' that the numbers fall in any range.
            FiscalYear = Field(Of Integer)("FiscalYear")
            QuarterNo = Field(Of Integer)("QuarterNo")
            MonthPeriodNo = Field(Of Integer)("MonthPeriodNo")
            MonthPeriodName = Field(Of String)("MonthPeriodName")
            WeekPeriodNo = Field(Of Integer)("WeekPeriodNo")
            WeekPeriodName = Field(Of String)("WeekPeriodName")
            WeekStartDate = Field(Of Date)("WeekStartDate")
            WeekEndDate = Field(Of Date)("WeekEndDate")
            Sequence = Field(Of Integer)("Sequence")
        End Sub

    End Class

End Namespace
