Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemRoleMapping

        Public Property AccSystemID As Long
        Public Property RoleID As Long
        Public Property AccountName As String
        Public Property AccountNumber As String
        Public Property AccountNameAdditional As String
        Public Property AccountNumberAdditional As String
        Public Property ExportEntityID As Long

    End Class

End Namespace
