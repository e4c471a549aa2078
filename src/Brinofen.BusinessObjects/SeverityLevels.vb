Namespace Global.Brinofen.BusinessObjects

    ''' <summary>How much an audited import line matters: a primary line reports a record's own outcome.</summary>
    Public Enum SeverityLevels
        Primary = 1
    End Enum

End Namespace
