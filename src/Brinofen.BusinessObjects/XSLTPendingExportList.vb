Namespace Global.Brinofen.BusinessObjects

    Public Class XSLTPendingExport


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class XSLTPendingExportList
        Inherits List(Of XSLTPendingExport)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New XSLTPendingExport(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
