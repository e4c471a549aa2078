Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemPettyCashTypeMapping

        Public Property AccSystemID As Long
        Public Property PettyCashTypeID As Long
        Public Property PettyCashSubTypeID As Long
        Public Property AccountNumber As String
        Public Property AccountName As String
        Public Property AccountNumberAdditional As String
        Public Property AccountNameAdditional As String
        Public Property ExportEntityID As Long

    End Class

End Namespace
