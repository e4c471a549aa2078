Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a selector's id, entity, mode and settings text, read by column name through ReadField
    ''' from the row a reader is on.
    ''' </summary>
    Public Class SmartSelector

        Public Property SmartSelectorID As Integer
        Public Property EntityID As Long
        Public Property Mode As Integer
        Public Property Settings As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SmartSelectorID = ReadField(reader, "SmartSelectorID")
            EntityID = ReadField(reader, "EntityID")
            Mode = ReadField(reader, "Mode")
            ' Settings is taken as a single string, and nothing here parses it.
            Settings = ReadField(reader, "Settings")
        End Sub

    End Class

End Namespace
