Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one customer's balance in one rewards scheme: points, monetary value, transaction
    ''' count and amount, and the last transaction date.
    ''' </summary>
    Public Class RewardsBalance

        Public Property CustomerInformationID As Long
        Public Property RewardsSchemeID As Long
        Public Property SchemeName As String
        Public Property Points As Double
        Public Property MonetaryValue As Double
        Public Property TransactionCount As Double
        Public Property TransactionAmount As Double
        ''' <summary>
        ''' LastTransactionDate is a non-nullable DateTime, so a balance cannot record that it has
        ''' no last transaction with a null.
        ''' </summary>
        Public Property LastTransactionDate As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row without advancing it; each ReadField result is converted
        ''' to the Long, String, Double or DateTime of its property.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            CustomerInformationID = ReadField(reader, "CustomerInformationID")
            RewardsSchemeID = ReadField(reader, "RewardsSchemeID")
            SchemeName = ReadField(reader, "SchemeName")
            Points = ReadField(reader, "Points")
            MonetaryValue = ReadField(reader, "MonetaryValue")
            TransactionCount = ReadField(reader, "TransactionCount")
            TransactionAmount = ReadField(reader, "TransactionAmount")
            LastTransactionDate = ReadField(reader, "LastTransactionDate")
        End Sub

    End Class

End Namespace
