Namespace Interfaces.BaseSystem.Forms
    Public Interface IFormService
        ''' <summary>
        ''' Delete matches on entityId, dateKey and extraKey, while save takes a full record; both
        ''' return Integer.
        ''' </summary>
        Function DeleteEntityDateFormStructuredData(entityId As Long, dateKey As Date, extraKey As String) As Integer
        Function SaveEntityDateFormStructuredData(data As Brinofen.BusinessObjects.BaseSystem.Forms.EntityDateFormStructuredData) As Integer
    End Interface
End Namespace
