Namespace Global.Brinofen.BusinessObjects

    Public Class UnitOfMeasureList
        Inherits List(Of UnitOfMeasure)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one UnitOfMeasure per remaining row through its reader constructor, in reader
        ''' order.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New UnitOfMeasure(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
