Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A slim view of a sales item that holds only its ID, code and description.
    ''' </summary>
    Public Class SalesItemDescription

        Public Property SalesItemID As Long
        Public Property ItemCode As String
        Public Property Description As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each value comes from ReadField and is assigned to the property's own type. The reader
        ''' must already be on a row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SalesItemID = ReadField(reader, "SalesItemID")
            ItemCode = ReadField(reader, "ItemCode")
            Description = ReadField(reader, "Description")
        End Sub

    End Class

    Public Class SalesItemDescriptionList
        Inherits List(Of SalesItemDescription)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Walks the reader to its end and keeps the row order it returns. A reader with no rows
        ''' gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesItemDescription(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
