' Issues credentials for the "Admin" employee of the DEFAULT company, division and department, and
' keeps authorizations in a shared service cache keyed by token. AuthorizeUser builds an
' authorization with a new GUID token and random password and stores the password; caching it is a
' separate call the caller must make.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class IntegralService
    Public Shared Function InsertUpdatePayrollEmployeesPassword(ByVal integralAuthorization As IntegralAuthorization) As Integer
        ' Stays -1 when the data call throws and the exception policy does not ask for a rethrow.
        Dim IResult = -1
        Try
            With integralAuthorization
                IResult = IntegralData.qryINTPayrollEmployeesPassword_InsertUpdate(.companyID, .divisionID, .departmentID, .employeeID, .employeePassword)
            End With
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        Return IResult
    End Function

    Private Shared ReadOnly authorizationCacheLock As New Object()

    Public Shared Sub AddAuthorizationToServiceCache(ByVal intAuth As IntegralAuthorization)
        SyncLock authorizationCacheLock
            ' String.Empty is the key for both the read and the insert, so every authorization
            ' lands in the same cached dictionary.
            Dim dictionary = ServiceCache.GetIntegralAuthorizations(String.Empty)
            If dictionary Is Nothing Then
                dictionary = New Dictionary(Of String, IntegralAuthorization)
                ServiceCache.InsertIntegralAuthorizations(dictionary, String.Empty)
            End If
            ' A token already present keeps its first authorization, and the new one is silently
            ' dropped.
            If Not dictionary.ContainsKey(intAuth.token.ToString()) Then
                dictionary.Add(intAuth.token.ToString(), intAuth)
            End If
        End SyncLock
    End Sub

    Public Shared Function AuthorizeUser() As IntegralAuthorization
        Dim companyID = "DEFAULT"
        Dim divisionID = "DEFAULT"
        Dim departmentID = "DEFAULT"
        Dim employeeID = "Admin"
        Dim employeePassword = General.RandomString("ABCDEFGHIJKLMNOPQRSTUVWXYZ", 15)
        Dim integralAuthorization = New IntegralAuthorization(System.Guid.NewGuid(), companyID, divisionID, departmentID, employeeID, employeePassword)
        ' The insert result is not checked, so the authorization is returned even when the
        ' password write reported -1.
        InsertUpdatePayrollEmployeesPassword(integralAuthorization)
        Return integralAuthorization
    End Function
End Class
