Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a list of ItemRoyaltyGroup with one entry per reader row, in reader order.
    ''' </summary>
    Public Class ItemRoyaltyGroupList
        Inherits List(Of ItemRoyaltyGroup)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' The reader is consumed to its end. An empty result set gives an empty list, and the
            ' reader is not closed here.
            While reader.Read()
                Add(New ItemRoyaltyGroup(reader))
            End While
        End Sub

    End Class

End Namespace
