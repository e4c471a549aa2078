Namespace Global.Brinofen.BusinessObjects

    Public Class MxProfile

        Public Enum CurrentOrSystemUser
            FullName = 0
            UserID = 1
            UserName = 2
        End Enum

    End Class

End Namespace
