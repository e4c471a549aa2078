Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomerListingReport

        Public Property CustomerName As String
        Public Property LastTransactionDate As Date

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the two columns by name from the current row; the record must already be
        ''' positioned, as CustomerListingReportList does by calling Read first.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            CustomerName = ReadField(record, "CustomerName")
            LastTransactionDate = ReadField(record, "LastTransactionDate")
        End Sub
    End Class

End Namespace
