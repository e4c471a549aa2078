Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class SalesItemBreak

        Public Property SalesItemBreakTypeID As Long
        Public Property SalesItemID As Long
        Public Property Quantity1 As String
        Public Property Quantity2 As String
        Public Property Quantity3 As String
        Public Property Quantity4 As String
        Public Property Quantity5 As String
        Public Property Quantity6 As String
        Public Property Quantity7 As String
        Public Property Quantity8 As String
        Public Property Quantity9 As String
        Public Property Quantity10 As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SalesItemBreakTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemBreakTypeID", Nothing)
            SalesItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemID", Nothing)
            Quantity1 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Quantity1", Nothing)
            Quantity2 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Quantity2", Nothing)
            Quantity3 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Quantity3", Nothing)
            Quantity4 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Quantity4", Nothing)
            Quantity5 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Quantity5", Nothing)
            Quantity6 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Quantity6", Nothing)
            Quantity7 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Quantity7", Nothing)
            Quantity8 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Quantity8", Nothing)
            Quantity9 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Quantity9", Nothing)
            Quantity10 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Quantity10", Nothing)
        End Sub

    End Class

End Namespace
