Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A list of action items built from a reader, each row turned into an item through
    ''' ActionItemFactory.Create.
    ''' </summary>
    <Serializable()>
    Public Class ActionItemList
        Inherits List(Of ActionItem)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(ActionItemFactory.Create(reader))
            End While
        End Sub

    End Class

End Namespace
