Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The kind of a polled business day record: an X read is a mid-day POS reading.</summary>
    Public Enum BusinessDayTypeEnum
        X_Read = 1
    End Enum

    Public Enum BusinessDayStatusEnum
        Active = 1
    End Enum

End Namespace
