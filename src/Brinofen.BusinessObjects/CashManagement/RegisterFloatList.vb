Namespace Global.Brinofen.BusinessObjects.CashManagement

    Public Class RegisterFloat


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class RegisterFloatList
        Inherits List(Of RegisterFloat)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New RegisterFloat(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
