Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemOwnershipMapping

        Public Property AccSystemID As Long
        Public Property EntityOwnershipID As Long
        Public Property AccountNumber As String
        Public Property AccountName As String
        Public Property AccountNumberAdditional As String
        Public Property AccountNameAdditional As String
        Public Property ExportEntityID As Long

    End Class

End Namespace
