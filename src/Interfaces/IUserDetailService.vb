Namespace Interfaces
    Public Interface IUserDetailService
    End Interface
End Namespace
