Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class ItemGroup

        Public Property ItemGroupID As Long
        Public Property ItemGroup As String
        Public Property Description As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ItemGroupID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemGroupID", Nothing)
            ItemGroup = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemGroup", Nothing)
            Description = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description", Nothing)
        End Sub

    End Class

End Namespace
