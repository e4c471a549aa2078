' Queues server-side work as ServerRequest records. The constants name the request types, and each
' request carries up to ten string parameters plus the entity and the session user.
' InsertServerRequest builds the record and saves it through an IServerRequestRepository resolved
' from the IoC container, reporting success as a positive save result. InsertFtpSendFile packs
' typed FTP settings into the generic parameter slots.
Imports Brinofen.BusinessObjects.BaseSystem.ServerManager
Imports Brinofen.Common
Imports Brinofen.Data.Core.Customer.Interfaces
Imports Brinofen.Data.Core.Customer
Imports Brinofen.Data.Core.Interfaces

Public Class ServerRequestService

#Region "Static Process RequestID"
    ''' <summary>
    ''' These strings are written into ServerRequest.RequestID as the request type, exactly as
    ''' spelled, including case.
    ''' </summary>
    Public Const ServerRequest_SubmitWeeklyReturn As String = "Submit_Weekly_Return"
    Public Const ServerRequest_SubmitWeeklyInvoice As String = "Submit_Weekly_Invoice"
    Public Const ServerRequest_FTPSendFile As String = "ftpSendFile"
    Public Const ServerRequest_FTPSendMultipleFiles As String = "ftpSendMultipleFiles"
    Public Const ServerRequest_FTPGetFile As String = "ftpGetFile"
    Public Const ServerRequest_FTPGetMultipleFiles As String = "ftpGetMultipleFiles"
    Public Const ServerRequest_ImportMonthlyOrder As String = "Import_Monthly_Order"
    Public Const ServerRequest_GenerateXSLTExports As String = "Generate_XSLT_Exports"
    Public Const ServerRequest_ClearOnHandValuesForAStore As String = "ClearOnHandValuesForAStore"
#End Region
#Region "Enum"
    ''' <summary>
    ''' No explicit values, so the members number 0 to 3 in declared order, with ReadyToProcess as
    ''' 0.
    ''' </summary>
    Enum ServerRequest_Status
        ReadyToProcess
        Successfull
        Processing
        ErrorProcessing
    End Enum
#End Region

#Region "Static Property"

    Private Shared ReadOnly Property ServerRequestRepository() As IServerRequestRepository
        Get
            Return IoC.Resolve(Of IServerRequestRepository)()
        End Get
    End Property

#End Region

    Shared Function InsertServerRequest(ByVal requestID As String, ByVal parameter1 As String, ByVal parameter2 As String, ByVal parameter3 As String, ByVal parameter4 As String, ByVal parameter5 As String, ByVal parameter6 As String, _
                                     ByVal parameter7 As String, ByVal parameter8 As String, ByVal parameter9 As String, ByVal parameter10 As String, ByVal requestStatus As ServerRequest_Status, _
                                     ByVal entityID As Long, ByVal sessionUserID As String, ByVal sessionUserName As String) As Boolean

        Dim model As ServerRequest = New ServerRequest() With _
                                     {
                                     .EntityID = entityID, _
                                     .RequestID = requestID, _
                                     .SessionUserID = sessionUserID, _
                                     .SessionUserName = sessionUserName, _
                                     .Parameter1 = parameter1, _
                                     .Parameter2 = parameter2, _
                                     .Parameter3 = parameter3, _
                                     .Parameter4 = parameter4, _
                                     .Parameter5 = parameter5, _
                                     .Parameter6 = parameter6, _
                                     .Parameter7 = parameter7, _
                                     .Parameter8 = parameter8, _
                                     .Parameter9 = parameter9, _
                                     .Parameter10 = parameter10}
        ' A save result of 0 or less gives False. Exceptions from the repository are not caught
        ' here and reach the caller.
        Return ServerRequestRepository.Save(model) > 0
    End Function
    Public Shared Function InsertFtpSendFile(ByVal username As String, ByVal password As String, ByVal address As String, ByVal port As Short, ByVal localpath As String, ByVal remotepath As String, ByVal archivefile As Boolean, ByVal datatransfermethod As Integer, _
                                     ByVal entityid As Long, ByVal sessionuserid As String, ByVal sessionusername As String) As Boolean
        ' The slots are filled in order: username, password, address, port, local path, remote
        ' path, archive flag, transfer method, then two empty strings. For example, port 21
        ' becomes "21" and archivefile True becomes "True".
        Return InsertServerRequest(ServerRequest_FTPSendFile, username, password, address, CStr(port), localpath, remotepath, CStr(archivefile), datatransfermethod.ToString(), "", "", ServerRequest_Status.ReadyToProcess, entityid, sessionuserid, sessionusername)
    End Function

End Class
