Namespace Global.Brinofen.BusinessObjects.BaseSystem.Customer

    ''' <summary>
    ''' No members of its own; only the implicit parameterless constructor exists.
    ''' </summary>
    <Serializable()>
    Public Class CustomerCommunicationList
        Inherits List(Of CustomerCommunication)
    End Class

End Namespace
