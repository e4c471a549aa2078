Namespace Global.Brinofen.BusinessObjects.ProductManager

    Public Class ProductProperty

        Public Property ProductPropertyID As Integer
        Public Property ProductPropertyTemplateID As Integer
        Public Property Name As String
        Public Property SortOrder As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills from the reader's current row and does not advance the reader. ReadField gives
        ''' Nothing for a missing or null column, which becomes 0 for the Integer properties and
        ''' stays Nothing for Name.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ProductPropertyID = ReadField(reader, "ProductPropertyID")
            ProductPropertyTemplateID = ReadField(reader, "ProductPropertyTemplateID")
            Name = ReadField(reader, "Name")
            SortOrder = ReadField(reader, "SortOrder")
        End Sub

    End Class

    Public Class ProductPropertyList
        Inherits List(Of ProductProperty)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read before each item, so the reader must be positioned before its first row; an
        ''' empty result leaves the list empty, and the reader ends exhausted.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New ProductProperty(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
