Namespace Global.Brinofen.BusinessObjects

    Public Class WorkflowTemplate

        Public Property TemplateID As Long
        Public Property TemplateName As String
        Public Property Description As String
        Public Property DefaultTemplate As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the four template columns from the current row with ReadField; DefaultTemplate is
        ''' copied per row, and nothing here keeps only one template marked as default.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TemplateID = ReadField(reader, "TemplateID")
            TemplateName = ReadField(reader, "TemplateName")
            Description = ReadField(reader, "Description")
            DefaultTemplate = ReadField(reader, "DefaultTemplate")
        End Sub

    End Class

    Public Class WorkflowTemplateList
        Inherits List(Of WorkflowTemplate)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Loops Read to the end of the result set, so each template row becomes one entry, in
        ''' reader order.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New WorkflowTemplate(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
