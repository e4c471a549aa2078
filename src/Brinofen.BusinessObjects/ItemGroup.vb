Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An inventory item group: its code (ItemGroup) and description.</summary>
    Public Class ItemGroup

        Public Property ItemGroupID As Long
        Public Property ItemGroup As String
        Public Property Description As String
        ''' <summary>
        ''' When the group is built from an import record, this is 0.
        ''' </summary>
        Public Property ItemClassID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Me. is required because VB treats each parameter and the property of the same name as
        ''' one identifier, and the parameter hides the property.
        ''' </summary>
        Public Sub New(ByVal itemGroupID As Long, ByVal itemGroup As String, ByVal description As String, ByVal itemClassID As Long)
            Me.ItemGroupID = itemGroupID
            Me.ItemGroup = itemGroup
            Me.Description = description
            Me.ItemClassID = itemClassID
        End Sub

        ''' <summary>The group an item group import record describes: its name is the group code.</summary>
        Public Sub New(ByVal import As CustomIDMappedItemGroupImport)
            ' Chains to the positional constructor. ItemGroupID and Description come straight from
            ' the import, and ItemClassID is always 0 on this path.
            Me.New(import.ItemGroupID, import.Name, import.Description, 0)
        End Sub

        ''' <summary>
        ''' Reads the four columns by name from the current reader row; nothing here advances the
        ''' reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ItemGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemGroupID", Nothing)
            ItemGroup = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemGroup", Nothing)
            Description = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description", Nothing)
            ItemClassID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemClassID", Nothing)
        End Sub

    End Class

End Namespace
