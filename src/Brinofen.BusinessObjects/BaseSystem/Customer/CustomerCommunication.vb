Namespace Global.Brinofen.BusinessObjects.BaseSystem.Customer

    <Serializable()>
    Public Class CustomerCommunication
    End Class

End Namespace
