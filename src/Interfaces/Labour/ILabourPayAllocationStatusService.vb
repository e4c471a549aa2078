Imports Brinofen.BusinessObjects.Labour

Namespace Interfaces.Labour
    Public Interface ILabourPayAllocationStatusService
        ''' <summary>
        ''' GetById takes a Long id, and GetByEntityId takes an entity id; both return the same type
        ''' that Save accepts.
        ''' </summary>
        Function GetById(id As Long) As BusinessObjects.Labour.LabourPayAllocationStatus
        Sub Save(item As BusinessObjects.Labour.LabourPayAllocationStatus)
        Function GetByEntityId(entityId As Long) As LabourPayAllocationStatus
    End Interface
End Namespace
