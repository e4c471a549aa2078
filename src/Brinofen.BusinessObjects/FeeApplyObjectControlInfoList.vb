Namespace Global.Brinofen.BusinessObjects

    Public Class FeeApplyObjectControlInfoList
        Inherits List(Of FeeApplyObjectControlInfo)

    End Class

End Namespace
