Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one item royalty group: its text and its numeric key.
    ''' </summary>
    Public Class ItemRoyaltyGroup

        Public Property ItemRoyaltyGroup As String
        Public Property ItemRoyaltyGroupID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads both columns by name from the row the reader is already on. The caller must have
        ''' called Read.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ItemRoyaltyGroup = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemRoyaltyGroup", Nothing)
            ItemRoyaltyGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemRoyaltyGroupID", Nothing)
        End Sub

    End Class

End Namespace
