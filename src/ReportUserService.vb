Imports Brinofen.Services.Interfaces.Constants
Imports RENVATEC.Utilities
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports System.Data.SqlClient


''' <summary>
''' Service class for report permissions.
''' </summary>
Public Class ReportUserService


   ''' <summary>
   ''' Get list of reports a user has permissions to see in context of selected entity
   ''' </summary>
   ''' <param name="entityID">Owner entityId</param>
   ''' <param name="userID">User whose permissions are being read</param>
   Public Shared Function GetReportsByUserAndEntity(ByVal entityID As Long, ByVal userID As Long) As UserReportList
      Dim ret As UserReportList = Nothing
      Try
         ' The reader is closed at End Using, so UserReportList must read all rows while it is
         ' being constructed.
         Using r As IDataReader = ReportData.qryRENVATECReportUser_SelectByEntityUser_Reader(entityID, userID, Nothing)
            ret = New UserReportList(r)
         End Using

      Catch x As Exception
         If (ExceptionPolicy.HandleException(x, ServicePolicy)) Then
            Throw
         End If
      End Try
      ' Nothing means the read failed and ServicePolicy chose not to rethrow.
      Return ret
   End Function

End Class
