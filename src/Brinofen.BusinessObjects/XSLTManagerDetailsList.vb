Namespace Global.Brinofen.BusinessObjects

    Public Class XSLTManagerDetails


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class XSLTManagerDetailsList
        Inherits List(Of XSLTManagerDetails)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New XSLTManagerDetails(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
