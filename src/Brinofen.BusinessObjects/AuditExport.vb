Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The period and XSLT export an audited export ran for, and whether it succeeded.</summary>
    <Serializable()>
    Public Class AuditExport

        Public Property AuditID As Long
        Public Property StartDate As Date
        Public Property EndDate As Date
        Public Property CurrentDay As Date
        ''' <summary>
        ''' Identifies the XSLT export that the audited run used.
        ''' </summary>
        Public Property XSLTManagerId As Long
        Public Property Status As Boolean

        ''' <summary>
        ''' This is the only constructor, so every property must be supplied. The class has no
        ''' parameterless constructor.
        ''' </summary>
        Public Sub New(ByVal auditID As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal currentDay As Date,
                       ByVal xsltManagerId As Long, ByVal status As Boolean)
            Me.AuditID = auditID
            Me.StartDate = startDate
            Me.EndDate = endDate
            Me.CurrentDay = currentDay
            Me.XSLTManagerId = xsltManagerId
            Me.Status = status
        End Sub

    End Class

End Namespace
