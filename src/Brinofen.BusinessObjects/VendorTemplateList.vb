Namespace Global.Brinofen.BusinessObjects

    Public Class VendorTemplate


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class VendorTemplateList
        Inherits List(Of VendorTemplate)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New VendorTemplate(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
