Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An audited forecast adjustment: its type, value, date range and reason. It has only the
    ''' default constructor, so callers set each property themselves.
    ''' </summary>
    <Serializable()>
    Public Class AuditItemForecastAdjustment

        Public Property AdjustmentType As String
        Public Property AdjustmentValue As Decimal
        Public Property AuditID As Long
        Public Property EndDate As DateTime
        Public Property Reason As String
        Public Property StartDate As DateTime
    End Class

End Namespace
