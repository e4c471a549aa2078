Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Where a data import task stands; the import tasks page filters by the Byte value
    ''' (…DataImportTasks.aspx?Status=n). The numbers are inferred, the code only names Queued.
    ''' </summary>
    Public Enum DataImportTaskStatus As Byte
        Queued = 1
        Running = 2
        Completed = 3
        Failed = 4
    End Enum

End Namespace
