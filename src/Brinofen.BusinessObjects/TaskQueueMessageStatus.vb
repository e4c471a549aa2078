Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' The explicit values 0 to 3 are the integers that TaskQueueMessage casts from its Status
    ''' column.
    ''' </summary>
    Public Enum TaskQueueMessageStatus
        Delayed = 0
        ReadyToProcess = 1
        Processed = 2
        Failed = 3
    End Enum

End Namespace
