Namespace Global.Brinofen.BusinessObjects.BaseSystem.Queues

    Public Class MessageQueueInformationList
        Inherits List(Of MessageQueueInformation)

    End Class

End Namespace
