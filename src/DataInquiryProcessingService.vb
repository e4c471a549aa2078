' Records a data inquiry request and hands it to a message queue for background processing, then
' lets callers read the stored request back by its number. The requested data types are serialized
' to XML with a shared serializer and stored on a request marked Queued, with no result data yet.
' The request is saved through the resolved inquiry service before the queue message is sent, so
' the message carries the request number read back from the saved request. FetchData loads the
' same stored request, which is where any processed result would be read.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Imports Brinofen.Common
Imports Brinofen.Reporting.Services.Interfaces
Imports Acquire = Brinofen.Reporting.BusinessObjects.DataInquiry

Public Module DataInquiryProcessingService

    ''' <summary>
    ''' Built once for the list type and reused; XmlSerializer construction is costly, so the shared
    ''' instance avoids rebuilding it on every call.
    ''' </summary>
    Private ReadOnly _serializer As New XmlSerializer(GetType(List(Of Acquire.DataInquiryRequestType)))

    Public Function QueueDataForProcessing(ByVal entityID As Long, ByVal businessDay As DateTime, ByVal clerkID As Integer?, ByVal startTime As DateTime?, ByVal endTime As DateTime?, ByVal requestedData As List(Of Acquire.DataInquiryRequestType)) As Long
        Dim requestedDataXml As String = String.Empty
        ' The whole list becomes one XML string, kept on the request so the processor can rebuild
        ' what was asked for.
        Using sw As StringWriter = New StringWriter
            _serializer.Serialize(sw, requestedData)
            requestedDataXml = sw.ToString
        End Using

        Dim request As Acquire.DataInquiryQueuedRequest = New Acquire.DataInquiryQueuedRequest
        request.EntityID = entityID
        request.BusinessDay = businessDay
        request.ClerkID = clerkID
        request.StartTime = startTime
        request.EndTime = endTime
        request.RequestStatus = Acquire.DataInquiryRequestStatus.Queued
        request.RequestedData = requestedDataXml
        ' No result data exists yet; the request starts empty and in the Queued status.
        request.DataXml = Nothing

        Dim dataInquiryService As IDataInquiryService = Common.IoC.Resolve(Of IDataInquiryService)()
        ' The save has to come first, because the message below reads RequestNumber from this
        ' request object after the save.
        dataInquiryService.Save(request)

        With New BaseSystem.Queues.DataInquiryMessage
            .RequestNumber = request.RequestNumber
            ' CType from Long to Int32 is checked, so an entity ID above Int32.MaxValue throws
            ' OverflowException here, after the request is already saved.
            .EntityId = CType(entityID, Int32)
            .PolledDate = businessDay
            ' The request number is used both as the message's request number and as its
            ' transaction ID.
            .TransactionId = request.RequestNumber
            ' Nothing wraps the save and the send together, so if the send throws, the saved
            ' request stays in the Queued status with no message for it.
            .Send(System.Messaging.MessagePriority.Normal)
        End With

        Return request.RequestNumber
    End Function

    Public Function FetchData(ByVal requestNumber As Long) As Acquire.DataInquiryQueuedRequest
        Return Common.IoC.Resolve(Of IDataInquiryService)().GetById(requestNumber)
    End Function

End Module
