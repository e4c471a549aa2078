Namespace Global.Brinofen.BusinessObjects

    Public Class POSException


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class POSExceptionCollection
        Inherits List(Of POSException)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New POSException(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
