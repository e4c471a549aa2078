' Puts the UserService user lookups behind IUserService; each method passes its argument to the
' matching UserService call and returns its result unchanged.
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects
Imports SM = StructureMap

''' <summary>
''' StructureMap registers this class under the key "IUserService" for requests of that interface.
''' </summary>
<SM.Pluggable("IUserService")> _
Public Class UserServiceWrapper
    Implements IUserService

#Region "IUserService"

    Public Function GetByUserID_Reader(ByVal userID As Long) As BusinessUser Implements IUserService.GetByUserID_Reader

        Return UserService.GetByUserID_Reader(userID)

    End Function

    Public Function GetByUserName(ByVal userName As String) As BusinessUser Implements IUserService.GetByUserName

        Return UserService.GetByUserName(userName)

    End Function

#End Region

End Class
