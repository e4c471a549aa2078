Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Advances the reader row by row until Read returns False, adding one POSCustomFunction per
    ''' row and passing includeLinkedObjectData on to each.
    ''' </summary>
    Public Class POSCustomFunctionList
        Inherits List(Of POSCustomFunction)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New POSCustomFunction(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
