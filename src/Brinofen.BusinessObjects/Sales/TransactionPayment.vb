Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class TransactionPayment

        Public Property TransactionPaymentID As Long
        Public Property TransactionSummaryID As Long
        Public Property PaymentTypeID As Short
        ''' <summary>
        ''' Code and Description are copied from the record, not looked up through PaymentTypeID
        ''' here, so they stay as read.
        ''' </summary>
        Public Property Code As String
        Public Property Description As String
        Public Property Amount As Decimal
        Public Property Quantity As Double
        Public Property SequenceNo As Integer
        ''' <summary>
        ''' A String, so leading zeros and non-digit characters are kept as read.
        ''' </summary>
        Public Property AccountNumber As String
        Public Property TransactionControlInfoID As Long
        ''' <summary>
        ''' Two separate Long IDs, each read from its own column; the constructor does not relate
        ''' them.
        ''' </summary>
        Public Property ControlInfoID As Long

        ''' <summary>
        ''' Leaves numbers at 0 and strings at Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current record; TransactionPaymentList calls Read before each call.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TransactionPaymentID = ReadField(reader, "TransactionPaymentID")
            TransactionSummaryID = ReadField(reader, "TransactionSummaryID")
            PaymentTypeID = ReadField(reader, "PaymentTypeID")
            Code = ReadField(reader, "Code")
            Description = ReadField(reader, "Description")
            Amount = ReadField(reader, "Amount")
            Quantity = ReadField(reader, "Quantity")
            SequenceNo = ReadField(reader, "SequenceNo")
            AccountNumber = ReadField(reader, "AccountNumber")
            TransactionControlInfoID = ReadField(reader, "TransactionControlInfoID")
            ControlInfoID = ReadField(reader, "ControlInfoID")
        End Sub

    End Class

End Namespace
