Imports Brinofen.BusinessObjects

Namespace Interfaces
    Public Interface IUserService
        ''' <summary>
        ''' Both lookups return one BusinessUser, one keyed by a Long id, one by name.
        ''' </summary>
        Function GetByUserID_Reader(userID As Long) As BusinessUser
        Function GetByUserName(userName As String) As BusinessUser
    End Interface
End Namespace
