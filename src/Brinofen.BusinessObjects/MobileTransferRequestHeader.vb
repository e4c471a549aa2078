Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A transfer request's Id, direction and the entities it moves from and to.
    ''' </summary>
    <Serializable()>
    Public Class MobileTransferRequestHeader

        Public Property TransferDirection As String
        Public Property FromEntityId As Long
        Public Property Id As Long
        Public Property ToEntityId As Long

    End Class

End Namespace
