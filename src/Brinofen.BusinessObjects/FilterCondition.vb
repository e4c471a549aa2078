Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class FilterCondition

        Public Property FilterGroupId As Long
        Public Property FieldName As String
        Public Property FilterOperator As String
        Public Property FilterConditionId As Long
        Public Property FilterType As String
        Public Property Value As Decimal
        Public Property Order As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            FilterGroupId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FilterGroupId", Nothing)
            FieldName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FieldName", Nothing)
            FilterOperator = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FilterOperator", Nothing)
            FilterConditionId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FilterConditionId", Nothing)
            FilterType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FilterType", Nothing)
            Value = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Value", Nothing)
            Order = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Order", Nothing)
        End Sub

    End Class

End Namespace
