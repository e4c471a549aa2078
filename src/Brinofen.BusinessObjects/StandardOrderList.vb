Namespace Global.Brinofen.BusinessObjects

    Public Class StandardOrderList
        Inherits List(Of StandardOrder)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Moves the reader forward with Read before each row, so a row that was already current
        ''' when the call came in is not added. Adds one StandardOrder per row, in reader order. A
        ''' reader with no rows leaves the list empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New StandardOrder(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
