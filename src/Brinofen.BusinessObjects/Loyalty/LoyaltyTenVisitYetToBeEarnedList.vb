Namespace Global.Brinofen.BusinessObjects.Loyalty

    Public Class LoyaltyTenVisitYetToBeEarnedList
        Inherits List(Of LoyaltyTenVisitYetToBeEarned)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Consumes the reader to its end, adding one entry per row in reader order; no rows gives
        ''' an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New LoyaltyTenVisitYetToBeEarned(reader))
            End While
        End Sub

    End Class

End Namespace
