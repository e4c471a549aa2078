Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionWaste


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class TransactionWasteList
        Inherits List(Of TransactionWaste)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionWaste(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
