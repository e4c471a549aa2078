Namespace Global.Brinofen.BusinessObjects.Reporting

    ''' <summary>
    ''' Holds a trading date with its fiscal year, period number and year start, plus the
    ''' previous-year year, start date and date, all read from one row.
    ''' </summary>
    Public Class SameStoreSalesReportDate

        Public Property TradingDate As DateTime
        ''' <summary>
        ''' FiscalYear and PrevFiscalYear are Strings while PeriodNo is an Integer, so comparing
        ''' years compares text unless the values are converted first.
        ''' </summary>
        Public Property FiscalYear As String
        Public Property PeriodNo As Integer
        Public Property YearStartDate As DateTime
        Public Property PrevFiscalYear As String
        Public Property PrevYearStartDate As DateTime
        Public Property PrevYearDate As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row and converts each ReadField result to its property's type
        ''' on assignment.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TradingDate = ReadField(reader, "TradingDate")
            FiscalYear = ReadField(reader, "FiscalYear")
            PeriodNo = ReadField(reader, "PeriodNo")
            YearStartDate = ReadField(reader, "YearStartDate")
            PrevFiscalYear = ReadField(reader, "PrevFiscalYear")
            PrevYearStartDate = ReadField(reader, "PrevYearStartDate")
            PrevYearDate = ReadField(reader, "PrevYearDate")
        End Sub

    End Class

End Namespace
