Namespace Global.Brinofen.BusinessObjects.BaseSystem

    Public Class EmployeePromotionHistory

        Public Property Action As String
        Public Property ToJobID As Long
        Public Property Notes As String
        Public Property AuthorisedBy As String
        Public Property SystemEmployeeID As Long
        Public Property EffectiveDate As DateTime

    End Class

End Namespace
