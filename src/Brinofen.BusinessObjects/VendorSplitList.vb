Namespace Global.Brinofen.BusinessObjects

    Public Class VendorSplit


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class VendorSplitList
        Inherits List(Of VendorSplit)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New VendorSplit(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
