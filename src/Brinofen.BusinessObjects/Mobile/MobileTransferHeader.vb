Namespace Global.Brinofen.BusinessObjects.Mobile

    ''' <summary>
    ''' The header of a mobile transfer: source and destination entities, direction and status as
    ''' text, the user, a comment, and the apply, from-store and to-store dates.
    ''' </summary>
    <Serializable()>
    Public Class MobileTransferHeader

        Public Property TransferDirection As String
        Public Property Id As Long
        Public Property ToEntityId As Long
        Public Property ApplyDate As DateTime
        Public Property UserName As String
        Public Property TransferToStoreDate As DateTime
        Public Property TransferStatus As String
        Public Property FromEntityId As Long
        Public Property TransferFromStoreDate As DateTime
        Public Property Comment As String

    End Class

End Namespace
