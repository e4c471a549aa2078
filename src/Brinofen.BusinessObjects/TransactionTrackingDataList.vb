Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionTrackingData


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class TransactionTrackingDataList
        Inherits List(Of TransactionTrackingData)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionTrackingData(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
