Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Labour

    Public Class LabourPayAllocationStatus

        Public Property ProcessTime As DateTime
        Public Property LabourPayAllocationStatusId As LabourPayAllocationStatus
        Public Property EntityId As Integer
        Public Property PayAllocationStatus As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ProcessTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ProcessTime", Nothing)
            EntityId = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "EntityId", Nothing)
            PayAllocationStatus = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PayAllocationStatus", Nothing)
        End Sub

    End Class

End Namespace
