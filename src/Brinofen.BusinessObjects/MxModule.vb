Namespace Global.Brinofen.BusinessObjects

    Public Class MxModule

        Public Enum MXModuleType
        End Enum

    End Class

End Namespace
