Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a list of ItemDelivery with one entry per reader row.
    ''' </summary>
    Public Class ItemDeliveryList
        Inherits List(Of ItemDelivery)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' The loop reads until the reader has no more rows, so an empty result set gives an
            ' empty list. The reader is not closed here.
            While reader.Read()
                Add(New ItemDelivery(reader))
            End While
        End Sub

    End Class

End Namespace
