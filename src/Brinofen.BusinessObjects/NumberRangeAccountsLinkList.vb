Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Builds a list of NumberRangeAccountsLink items, one per row, by calling Read on the given
    ''' reader until it returns False.
    ''' </summary>
    Public Class NumberRangeAccountsLinkList
        Inherits List(Of NumberRangeAccountsLink)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New NumberRangeAccountsLink(reader))
            End While
        End Sub

    End Class

End Namespace
