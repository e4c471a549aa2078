Namespace Global.Brinofen.BusinessObjects

    Public Class WorkflowTemplate


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class WorkflowTemplateList
        Inherits List(Of WorkflowTemplate)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New WorkflowTemplate(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
