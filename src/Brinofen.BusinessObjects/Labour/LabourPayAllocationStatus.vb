Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Labour

    ''' <summary>Where an entity's labour pay allocation is: pending, being processed, or failed.</summary>
    <Serializable()>
    Public Class LabourPayAllocationStatus

        ''' <summary>
        ''' Holds the integer values stored in the PayAllocationStatus column: 0 is Pending, 1 is
        ''' Processing, and 2 is ProcessingError.
        ''' </summary>
        Public Enum PayAllocationStatuses
            Pending = 0
            Processing = 1
            ProcessingError = 2
        End Enum

        Public Property LabourPayAllocationStatusId As Long
        Public Property EntityId As Long
        Public Property PayAllocationStatus As PayAllocationStatuses
        Public Property ProcessTime As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the four columns from the current reader row, which the caller must already have
        ''' moved to.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            LabourPayAllocationStatusId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "LabourPayAllocationStatusId", Nothing)
            EntityId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityId", Nothing)
            ' CType from Integer to an enum does not check the range. A stored 5 becomes an
            ' undefined PayAllocationStatuses value without an error.
            PayAllocationStatus = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PayAllocationStatus", Nothing), PayAllocationStatuses)
            ProcessTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ProcessTime", Nothing)
        End Sub

    End Class

End Namespace
