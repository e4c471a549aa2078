Namespace Global.Brinofen.BusinessObjects

    Public Class XSLTWebServiceList
        Inherits List(Of XSLTWebService)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one XSLTWebService per row until Read returns False, so an empty result set gives
        ''' an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New XSLTWebService(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
