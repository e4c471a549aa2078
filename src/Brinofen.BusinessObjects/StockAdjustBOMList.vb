Namespace Global.Brinofen.BusinessObjects

    Public Class StockAdjustBOMList
        Inherits List(Of StockAdjustBOM)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read before each row and adds one StockAdjustBOM per row, in reader order. An
        ''' empty result gives an empty list, and includeLinkedObjectData is passed on to each item.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New StockAdjustBOM(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
