Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EntityDateFormScalarData

        Public Property EntityID As Long
        ''' <summary>
        ''' DateKey and ExtraKey, together with EntityID, are the key columns by name; nothing here
        ''' enforces their uniqueness.
        ''' </summary>
        Public Property DateKey As DateTime
        Public Property ExtraKey As String
        ''' <summary>
        ''' There are four value slots of different types; every row sets all four, and nothing here
        ''' marks which one is meant.
        ''' </summary>
        Public Property FloatValue As Double
        Public Property IntegerValue As Integer
        Public Property MoneyValue As Decimal
        Public Property StringValue As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the seven columns from the current row; Read must already have returned True.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            DateKey = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "DateKey", Nothing)
            ExtraKey = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ExtraKey", Nothing)
            FloatValue = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "FloatValue", Nothing)
            IntegerValue = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "IntegerValue", Nothing)
            MoneyValue = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "MoneyValue", Nothing)
            StringValue = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StringValue", Nothing)
        End Sub

    End Class

End Namespace
