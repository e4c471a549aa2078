Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds an entity's id, name and status, read from the EntityID, Entity and Status columns of
    ''' a reader's current row. SimpleEntityList builds one per row.
    ''' </summary>
    Public Class SimpleEntity

        Public Property EntityID As Long
        Public Property Entity As String
        Public Property Status As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            Entity = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Entity", Nothing)
            Status = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Status", Nothing)
        End Sub

    End Class

End Namespace
