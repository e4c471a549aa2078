Namespace Global.Brinofen.BusinessObjects.BaseSystem.Queues

    ''' <summary>Information about the message queues, one row per queue with the columns its query returns.</summary>
    Public Class MessageQueueInformationList
        Inherits DataTable

    End Class

End Namespace
