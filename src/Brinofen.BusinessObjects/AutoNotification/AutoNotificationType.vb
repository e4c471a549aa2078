Namespace Global.Brinofen.BusinessObjects.AutoNotification

    ''' <summary>
    ''' The notice type codes run without gaps from 1 to 26, and each name is bound to its stored
    ''' number.
    ''' </summary>
    Public Enum AutoNotificationType
        BatchScriptFailure = 1
        Reminder = 2
        FinalReminder = 3
        DirectDebit = 4
        EodChecksumFailure = 5
        FulfillmentOrderRejected = 6
        DataImportTaskInsertedRecord = 7
        DataImportTaskUpdatedRecord = 8
        DataImportTaskFailed = 9
        DataImportWarnings = 10
        ''' <summary>
        ''' This is the only member that carries SupportsXSLTTransformation, so this notice type
        ''' alone is marked as able to attach its records as transformed XML.
        ''' </summary>
        <SupportsXSLTTransformation> DataImportTaskSuccessful = 11
        DataImportTaskComplete = 12
        OrderNotConfirmed = 13
        ForecastImportSuccessful = 14
        ForecastImportFailed = 15
        WebServiceCallFailure = 16
        LastCostUpdateForInUseItems = 17
        Forecast_API_Rejected = 18
        Forecast_API_Import_Initiated = 19
        Forecast_API_Edit_Overwritten = 20
        Backup_Electronic_Order_Transmission_Failed = 21
        MxConnectTransferIn = 22
        TransferOutSent = 23
        OP_OffsiteLocationUpdate = 24
        OrderFailure = 25
        NotifyMissingFloatBag = 26
    End Enum

End Namespace
