Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemAccountMapping

        Public Property ExportEntityID As Long
        Public Property AccSystemID As Long
        Public Property AccountMappingID As Long
        Public Property AccountName As String
        Public Property AccountNumber As String
        Public Property AccountKey3 As String
        Public Property AccountKey4 As String
        Public Property AccountKey5 As String

    End Class

End Namespace
