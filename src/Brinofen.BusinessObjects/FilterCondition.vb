Namespace Global.Brinofen.BusinessObjects

    Public Class FilterCondition

        Public Property FilterGroupId As Long
        Public Property FieldName As String
        Public Property FilterOperator As String
        Public Property FilterConditionId As Long
        Public Property FilterType As String
        Public Property Value As Decimal
        Public Property Order As Integer

    End Class

End Namespace
