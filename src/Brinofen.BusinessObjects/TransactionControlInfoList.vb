Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Control-info records built from a data reader.
    ''' </summary>
    Public Class TransactionControlInfoList
        Inherits List(Of TransactionControlInfo)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Adds one record per row until Read returns False, so an empty reader leaves the list
            ' empty.
            While reader.Read()
                Add(New TransactionControlInfo(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
