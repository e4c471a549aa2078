Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The dates and fiscal year of one period.</summary>
    Public Class DateRangeInfo

        Public Property StartDate As DateTime
        Public Property EndDate As DateTime
        Public Property FiscalYear As String
        Public Property PeriodNumber As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies a Period's begin and end dates, fiscal year and period number; passing Nothing
        ''' throws NullReferenceException on the first property read.
        ''' </summary>
        Public Sub New(ByVal period As Period)
            StartDate = period.iPeriodBegin_dt
            EndDate = period.iPeriodEnd_dt
            FiscalYear = period.sFiscalYear
            PeriodNumber = period.PeriodNo
        End Sub

    End Class

End Namespace
