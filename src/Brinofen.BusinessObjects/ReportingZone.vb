Namespace Global.Brinofen.BusinessObjects

    Public Enum ReportingZone
        ''' <summary>
        ''' Its single member Indent is 0, which is also the default of any ReportingZone variable.
        ''' </summary>
        Indent = 0
    End Enum

End Namespace
