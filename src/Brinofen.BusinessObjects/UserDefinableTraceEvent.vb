Namespace Global.Brinofen.BusinessObjects

    ''' <summary>SQL Server's user-configurable trace event ids (82 to 91) that sp_trace_generateevent raises.</summary>
    Public Enum UserDefinableTraceEvent
        GoodConfig = 82
    End Enum

End Namespace
