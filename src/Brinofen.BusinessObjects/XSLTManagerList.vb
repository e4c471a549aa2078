Namespace Global.Brinofen.BusinessObjects

    Public Class XSLTManagerList
        Inherits List(Of XSLTManager)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Loops Read until the result set ends, adding one XSLTManager per row and passing
        ''' includeLinkedObjectData through unchanged.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New XSLTManager(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
