Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class FilterGroup

        Public Property FilterGroupId As Long
        Public Property ParentId As Long
        Public Property JoinType As String
        Public Property Order As Integer
        Public Property ChildElements As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            FilterGroupId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FilterGroupId", Nothing)
            ParentId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ParentId", Nothing)
            JoinType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "JoinType", Nothing)
            Order = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Order", Nothing)
            ChildElements = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ChildElements", Nothing)
        End Sub

    End Class

End Namespace
