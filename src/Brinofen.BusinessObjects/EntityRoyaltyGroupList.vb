Namespace Global.Brinofen.BusinessObjects

    Public Class EntityRoyaltyGroupList
        Inherits List(Of EntityRoyaltyGroup)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads until Read returns False, adding one EntityRoyaltyGroup for each row, so a reader
        ''' with no rows gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New EntityRoyaltyGroup(reader))
            End While
        End Sub

    End Class

End Namespace
