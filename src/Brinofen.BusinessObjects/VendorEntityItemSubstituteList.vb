Namespace Global.Brinofen.BusinessObjects

    Public Class VendorEntityItemSubstitute


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class VendorEntityItemSubstituteList
        Inherits List(Of VendorEntityItemSubstitute)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New VendorEntityItemSubstitute(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
