Namespace Global.Brinofen.BusinessObjects

    Public Class VendorEntityStandardOrderDetail


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class VendorEntityStandardOrderDetailList
        Inherits List(Of VendorEntityStandardOrderDetail)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New VendorEntityStandardOrderDetail(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
