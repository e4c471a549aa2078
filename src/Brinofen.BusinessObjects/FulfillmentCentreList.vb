Namespace Global.Brinofen.BusinessObjects

    Public Class FulfillmentCentreList
        Inherits List(Of FulfillmentCentre)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Adds one centre per row until Read returns False; repeated IDs are kept, as a List
            ' does not check keys.
            While reader.Read()
                Add(New FulfillmentCentre(reader))
            End While
        End Sub

    End Class

End Namespace
