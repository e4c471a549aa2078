Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingCloseList
        Inherits List(Of BankingClose)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads to the end of the reader, one BankingClose per row. The fields of
        ''' BankingCloseDetail are not read here.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New BankingClose(reader))
            End While
        End Sub
    End Class

End Namespace
