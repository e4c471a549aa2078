Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EntityDateFormScalarData

        Public Property EntityID As Long
        Public Property DateKey As String
        Public Property ExtraKey As String
        Public Property FloatValue As Integer
        Public Property IntegerValue As Integer
        Public Property MoneyValue As Integer
        Public Property StringValue As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            DateKey = MxDataUtility.TryGetValueFromReader(Of String)(reader, "DateKey", Nothing)
            ExtraKey = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ExtraKey", Nothing)
            FloatValue = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FloatValue", Nothing)
            IntegerValue = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "IntegerValue", Nothing)
            MoneyValue = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "MoneyValue", Nothing)
            StringValue = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StringValue", Nothing)
        End Sub

    End Class

End Namespace
