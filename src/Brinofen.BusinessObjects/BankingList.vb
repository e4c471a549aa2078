Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingList
        Inherits List(Of Banking)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New Banking(reader))
            End While
            ' Closes the reader once every row is read, so the caller cannot move on to another
            ' result set from it.
            reader.Close()
        End Sub

    End Class

End Namespace
