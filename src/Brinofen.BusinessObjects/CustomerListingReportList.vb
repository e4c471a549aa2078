Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomerListingReportList
        Inherits List(Of CustomerListingReport)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one report row per record, in reader order, until Read returns False; the caller
        ''' still owns and closes the reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New CustomerListingReport(reader))
            End While
        End Sub
    End Class

End Namespace
