Namespace Global.Brinofen.BusinessObjects.BaseSystem.Customer

    <Serializable()>
    Public Class CustomerCommunication

        Public Property CustomerCommunicationID As Integer
        Public Property CustomerInformationID As Long
        ''' <summary>
        ''' CommunicationType is a plain Integer, not an enum, so no value range is enforced here.
        ''' </summary>
        Public Property CommunicationType As Integer
        Public Property CommunicationDate As Date

    End Class

End Namespace
