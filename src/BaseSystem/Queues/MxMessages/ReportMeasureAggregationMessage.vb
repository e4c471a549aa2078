' Queues a request to aggregate dashboard measures and, when the message is processed, triggers
' that aggregation on the reporting command service. It carries no entity or date data. The
' constructor only stamps the poll time, DataSource describes the request with a fixed name, and
' Send passes the message to MessageUtility with queue number 1. The command service is resolved
' from IoC only when PerformAction runs.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Collections
Imports System.IO.Compression
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Messaging
Imports Brinofen.MessageQueuing.Exceptions
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.MessageQueuing.Interfaces
Imports System.Xml.Serialization
Imports System.Xml.Serialization.XmlSerializer
Imports System.Data.SqlClient
Imports Brinofen.MessageQueuing.Utils
Imports Brinofen.MessageQueuing
Imports Brinofen.BusinessObjects.MxCustomisation
Imports RENVATEC.Utilities
Imports Brinofen.Services.Interfaces
Imports Brinofen.Common

Namespace BaseSystem.Queues.MxMessages


    ''' <summary>
    ''' Example Implementation of the Interface
    ''' </summary>
    <Serializable()> _
    Public Class ReportMeasureAggregationMessage
        Implements IMxMessage

        Private Const _serviceType As String = "Mobile"

        ''' <summary>
        ''' Resolved from the IoC container on each access rather than stored, so no service
        ''' reference becomes part of the serialized message.
        ''' </summary>
        Private ReadOnly Property DashboardReportCommandService As Brinofen.Reporting.Services.Contracts.CommandServices.IDashboardReportCommandService
            Get
                Return IoC.Resolve(Of Brinofen.Reporting.Services.Contracts.CommandServices.IDashboardReportCommandService)()
            End Get
        End Property

        Public Sub Compress() Implements IMxMessage.Compress

        End Sub

        Private Sub Decompress()

        End Sub

        Private Const _messageTypeDescription As String = "Mobile"

        ''' <summary>
        ''' Interface
        ''' </summary>
        Private _entityId As Int32
        Private _polledDate As Date
        Private _transactionId As [Int64]
        Private _databaseName As String
        Private _userInfo As String
        ''' <summary>
        ''' Set to 1 in the constructor and exposed only through the read-only QueueNumber, so Send
        ''' always passes queue number 1.
        ''' </summary>
        Private _queueNumber As Integer

        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New()
            ' Starts from the same defaults as the other queue messages, with entity 0, database
            ' name "Unknown" and an empty user string, then sets PolledDate to the creation time
            ' through the property.
            _entityId = Nothing
            _polledDate = Nothing
            _transactionId = Nothing
            _databaseName = "Unknown"
            _userInfo = String.Empty
            _queueNumber = 1

            ' add contructor with paramaters

            PolledDate = DateTime.Now

        End Sub

        ''' <summary>
        ''' Interface
        ''' </summary>

        Public Property PolledDate As Date Implements IMxMessage.PolledDate
            Get
                Return _polledDate
            End Get
            Set(ByVal value As Date)
                _polledDate = value
            End Set
        End Property

        Public Property EntityId As Integer Implements IMxMessage.EntityId
            Get
                Return _entityId
            End Get
            Set(ByVal value As Integer)
                _entityId = value
            End Set
        End Property

        Public Property TransactionId As [Int64] Implements IMxMessage.TransactionId
            Get
                Return _transactionId
            End Get
            Set(ByVal value As [Int64])
                _transactionId = value
            End Set
        End Property

        Public Property DatabaseName As String Implements IMxMessage.DatabaseName
            Get
                Return _databaseName
            End Get
            Set(ByVal value As String)
                _databaseName = value
            End Set
        End Property

        Public Property UserInfo As String Implements IMxMessage.UserInfo
            Get
                Return _userInfo
            End Get
            Set(ByVal value As String)
                _userInfo = value
            End Set
        End Property

        ''' <summary>
        ''' Returns a new single-item list on each read. The item holds only a fixed description
        ''' because the message has no per-entity data.
        ''' </summary>
        Public ReadOnly Property DataSource As System.Collections.IList Implements IMxMessage.DataSource
            Get

                Dim allData As New List(Of MessageInfo)
                Dim reportMeasureMessageInfo As New MessageInfo
                reportMeasureMessageInfo.Name = "Message will begin a Measure Aggregation on the Reporting Service"
                allData.Add(reportMeasureMessageInfo)
                Return allData

            End Get
        End Property

        Public ReadOnly Property QueueNumber() As Integer
            Get
                Return _queueNumber
            End Get
        End Property

        ''' Interface
        ''' </summary>

        Public ReadOnly Property MessageTypeDescription() As String Implements IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property

        ''' <summary>
        ''' Send the message - need to supply _queueType based on new Asynch message passing engine
        ''' </summary>
        ''' <param name="queueType"></param>
        ''' <param name="priority"></param>
        ''' <returns></returns>
        Public Function Send(Optional ByVal queueType As MxQueueType = CType(13, MxQueueType), Optional ByVal priority As MessagePriority = MessagePriority.VeryLow) As Boolean
            ' Returns the Boolean result of MessageUtility.Send for this instance, its queue
            ' number and the given priority, with Nothing as the last argument.
            Return MessageUtility.Send(Me, queueType, QueueNumber, priority, Nothing)
        End Function

        Public Class MessageInfo

            Public Property Name As String

        End Class

        ''' <summary>
        ''' Leaves EntityId unchanged: the id passed in is discarded, and PerformAction does not
        ''' read EntityId.
        ''' </summary>
        Public Sub TransformEntityId(ByVal id As Integer) Implements IMxMessage.TransformEntityId

        End Sub

        Public Function PerformAction(ByVal message As System.Messaging.Message, taskController As RENVATEC.Utilities.ITaskController) As Brinofen.MessageQueuing.Interfaces.ActionResult Implements Brinofen.MessageQueuing.Interfaces.IMxMessage.PerformAction

            ' Success returns Nothing. A failed aggregation is logged to the Reporting log and
            ' returned as Error, so the queue does not treat the message as handled.
            Try

                ' AggregateMeasures takes no arguments, so every copy of this message requests the
                ' same aggregation whatever its EntityId or PolledDate.
                DashboardReportCommandService.AggregateMeasures()
                Return Nothing

            Catch ex As Exception
                MxLogger.LogError(MxLogger.LogCategory.Reporting, MxLogger.EventId.Error, 0, "Report Measure Aggregation Message", Nothing, "Error occurred sending the create command to DashboardReportCommandService. Exception: {0}", ex.ToString)
                Return ActionResult.Error

            End Try

        End Function

    End Class

End Namespace
