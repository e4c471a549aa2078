Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class ItemSubGroup

        Public Property ItemSubGroupID As Long
        Public Property ItemSubGroup As String
        Public Property Description As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ItemSubGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemSubGroupID", Nothing)
            ItemSubGroup = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemSubGroup", Nothing)
            Description = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description", Nothing)
        End Sub

    End Class

End Namespace
