Namespace Global.Brinofen.MessageQueuing.Queues

    ''' <summary>
    ''' The queues of the product. Each type's path is the appSettings entry "MxQueue:&lt;type&gt;" of the
    ''' host's config file, else .\private$\&lt;type in lower case&gt;; queue number n appends "-n".
    ''' </summary>
    Public Enum MxQueueType
        None
        Unknown
        [Default]
        Local
        Standard
        BASESYSTEM
        Transaction
        Inventory
        IV_Sale
        Task
        ExportQueue
        MobileClient
        MobileManager
        Data
        Finalisation
        PrivateNormal
        RetailStoreData
        EntityMasterData
        OnAccountSales
        BusinessDayChanged
        DayValidationQueue
        DLPSQueue
        ElectronicOrderProcessing
        ForecastAdjustment
    End Enum

End Namespace
