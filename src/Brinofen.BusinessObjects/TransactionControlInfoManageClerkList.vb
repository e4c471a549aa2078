Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionControlInfoManageClerk


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class TransactionControlInfoManageClerkList
        Inherits List(Of TransactionControlInfoManageClerk)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionControlInfoManageClerk(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
