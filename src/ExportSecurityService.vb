Option Explicit On

Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>
''' All members are Shared; the constructor does nothing.
''' </summary>
Public Class ExportSecurityService

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    ''' Return a list of all the groups that have access to access a ExportID
    ''' </summary>
    ''' <param name="exportID">ExportID to search by.</param>        
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetByExportId(ByVal exportID As Integer) As ExportSecurityList

        ' Stays Nothing when the policy swallows an error, so callers must expect a missing
        ' list.
        Dim lstExportSecurity As ExportSecurityList = Nothing

        Try
            ' Get and instantiate list
            Using dataReader As IDataReader = ExportSecurityData.qryMMSExportSecurity_GetByExportID_Reader(exportID, Nothing)
                lstExportSecurity = New ExportSecurityList(dataReader)
            End Using

        Catch ex As Exception

            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return lstExportSecurity

    End Function

    ''' <summary>
    ''' Insert or update an export security record.
    ''' </summary>
    ''' <param name="exportID"></param>
    ''' <param name="groupId"></param>
    ''' <param name="active"></param>
    ''' <returns>ExportID</returns>
    ''' <remarks></remarks>
    Public Shared Function Update(ByVal exportID As Integer, ByVal groupId As Long, ByVal active As Byte) As Integer
        ' -1 is returned when the policy swallows an error; otherwise the value comes from the
        ' data layer.
        Dim exportSecurityExportID As Integer = -1

        Try

            exportSecurityExportID = ExportSecurityData.qryMMSExportSecurity_Update(exportID, groupId, active, Nothing, 0, False)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return exportSecurityExportID

    End Function
#End Region

End Class
