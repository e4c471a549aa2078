Namespace Global.Brinofen.BusinessObjects

    Public Class TablePurgeInfo

        Public Property TableName As String
        Public Property UpdatePartitionScript As String
        Public Property PurgePartitionScript As String

        Public Sub New()
        End Sub

    End Class

End Namespace
