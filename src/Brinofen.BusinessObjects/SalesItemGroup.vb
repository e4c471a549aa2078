Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A sales item group: its ID, its code text in the SalesItemGroup property and its
    ''' description.
    ''' </summary>
    Public Class SalesItemGroup

        Public Property Description As String
        Public Property SalesItemGroupID As Long
        Public Property SalesItemGroup As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the Description, SalesItemGroupID and SalesItemGroup columns from the current row.
        ''' It never calls Read, so SalesItemGroupList positions the reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            Description = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description", Nothing)
            SalesItemGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "SalesItemGroupID", Nothing)
            SalesItemGroup = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SalesItemGroup", Nothing)
        End Sub

    End Class

End Namespace
