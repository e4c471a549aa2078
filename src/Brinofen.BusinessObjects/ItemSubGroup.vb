Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An inventory item sub group of an item group: its code (ItemSubGroup) and description.</summary>
    Public Class ItemSubGroup

        Public Property ItemSubGroupID As Long
        Public Property ItemSubGroup As String
        Public Property Description As String
        ''' <summary>
        ''' This value is read from the GroupID column and passed through the constructors
        ''' unchanged.
        ''' </summary>
        Public Property GroupID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Me. is needed because each parameter has the same case-insensitive name as a property
        ''' and would otherwise hide it.
        ''' </summary>
        Public Sub New(ByVal itemSubGroupID As Long, ByVal itemSubGroup As String, ByVal description As String, ByVal groupID As Long)
            Me.ItemSubGroupID = itemSubGroupID
            Me.ItemSubGroup = itemSubGroup
            Me.Description = description
            Me.GroupID = groupID
        End Sub

        ''' <summary>
        ''' Reads the four columns by name from the current reader row; nothing here advances the
        ''' reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ItemSubGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemSubGroupID", Nothing)
            ItemSubGroup = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemSubGroup", Nothing)
            Description = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description", Nothing)
            GroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "GroupID", Nothing)
        End Sub

    End Class

End Namespace
