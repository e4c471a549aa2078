Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one week of a store calendar: the calendar name and its sequence number, the fiscal
    ''' year, the week's number, name, start and end dates, the month's number and name, and the
    ''' quarter.
    ''' </summary>
    Public Class StoreCalendarImport
        Inherits ImportRecordBase

        Public Property Calendar As String
        Public Property Sequence As Integer
        Public Property FiscalYear As String
        Public Property WeekPeriodNo As Integer
        Public Property WeekStartDate As DateTime
        Public Property WeekEndDate As DateTime
        Public Property MonthPeriodNo As Integer
        Public Property MonthPeriodName As String
        Public Property WeekPeriodName As String
        Public Property QuarterNo As Integer

        ''' <summary>
        ''' The base class keeps the imported values, and each property is read from the key of the
        ''' same name. Field(Of T) sets the type of each field: Integer for the numbers, DateTime
        ''' for the week dates and String for the names.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            Calendar = Field(Of String)("Calendar")
            Sequence = Field(Of Integer)("Sequence")
            FiscalYear = Field(Of String)("FiscalYear")
            WeekPeriodNo = Field(Of Integer)("WeekPeriodNo")
            WeekStartDate = Field(Of DateTime)("WeekStartDate")
            WeekEndDate = Field(Of DateTime)("WeekEndDate")
            MonthPeriodNo = Field(Of Integer)("MonthPeriodNo")
            MonthPeriodName = Field(Of String)("MonthPeriodName")
            WeekPeriodName = Field(Of String)("WeekPeriodName")
            QuarterNo = Field(Of Integer)("QuarterNo")
        End Sub

    End Class

End Namespace
