Namespace Interfaces.Labour
    Public Interface ITimePunchService
    End Interface
End Namespace
