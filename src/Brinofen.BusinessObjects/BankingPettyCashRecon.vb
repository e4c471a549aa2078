Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingPettyCashRecon

        Public Property AmountCollected As Decimal
        Public Property AmountDeposit As Decimal
        Public Property BankingCloseID As Long
        Public Property BankingPettyCashReconID As Long
        Public Property Collected As Boolean
        Public Property EntityID As Long
        ''' <summary>
        ''' GST, GSTCollected and Taxable are read separately; this class never computes GST from an
        ''' amount or from Taxable.
        ''' </summary>
        Public Property GST As Decimal
        Public Property GSTCollected As Decimal
        Public Property HOConfirmedByUserID As Long
        Public Property ReconClerkIDName As String
        Public Property ReconComments As String
        Public Property ReconGLAccountNumber As String
        Public Property ReconInvoiceNumber As String
        ''' <summary>
        ''' ReconRegisterId is a Long, while ReconInvoiceNumber and ReconGLAccountNumber are
        ''' Strings, so those two keep any non-numeric characters.
        ''' </summary>
        Public Property ReconRegisterId As Long
        Public Property Taxable As Boolean
        ''' <summary>
        ''' TransactionDate is a non-nullable DateTime, so it always holds some date.
        ''' </summary>
        Public Property TransactionDate As DateTime
        Public Property UpdateAuthorise As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads seventeen columns by name from the record's current row; the order of the calls
        ''' does not matter, since each lookup is by name.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            ' Each ReadField result is converted on assignment to the property's declared type, so
            ' each column must hold a value convertible to it.
            AmountCollected = ReadField(record, "AmountCollected")
            AmountDeposit = ReadField(record, "AmountDeposit")
            BankingCloseID = ReadField(record, "BankingCloseID")
            BankingPettyCashReconID = ReadField(record, "BankingPettyCashReconID")
            Collected = ReadField(record, "Collected")
            EntityID = ReadField(record, "EntityID")
            GST = ReadField(record, "GST")
            GSTCollected = ReadField(record, "GSTCollected")
            HOConfirmedByUserID = ReadField(record, "HOConfirmedByUserID")
            ReconClerkIDName = ReadField(record, "ReconClerkIDName")
            ReconComments = ReadField(record, "ReconComments")
            ReconGLAccountNumber = ReadField(record, "ReconGLAccountNumber")
            ReconInvoiceNumber = ReadField(record, "ReconInvoiceNumber")
            ReconRegisterId = ReadField(record, "ReconRegisterId")
            Taxable = ReadField(record, "Taxable")
            TransactionDate = ReadField(record, "TransactionDate")
            UpdateAuthorise = ReadField(record, "UpdateAuthorise")
        End Sub
    End Class

End Namespace
