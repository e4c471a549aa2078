' Carries a labour pay processing request for one entity through the message queue and runs it
' when the queue hands the message back. The parameterised constructor captures the entity, type
' and parent ids and the date range, and stamps the poll time. Send passes the message to
' MessageUtility with queue number 1. On processing, PerformAction reads or creates the entity's
' pay allocation status. It runs ProcessAllLabourPay for FromDate to ToDate only when that status
' is Pending and its process date is not today, and saves each status change through the service
' resolved from IoC.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Collections
Imports System.Messaging
Imports Brinofen.MessageQueuing.Exceptions
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing
Imports Brinofen.BusinessObjects.MxCustomisation
Imports RENVATEC.Utilities
Imports Brinofen.Services.Interfaces.Labour
Imports Brinofen.Common


Namespace BaseSystem.Queues.MxMessages


    ''' <summary>
    ''' Example Implementation of the Interface
    ''' </summary>
    <Serializable()> _
    Public Class LabourProcessEntityMessage
        Implements IMxMessage


        ''' <summary>
        ''' Resolved from the IoC container on every access instead of being held in a field, so
        ''' PerformAction asks for the service again for each lookup and save, and no service
        ''' reference is part of the serialized message.
        ''' </summary>
        Private ReadOnly Property LabourPayAllocationStatusService As ILabourPayAllocationStatusService
            Get
                Return IoC.Resolve(Of ILabourPayAllocationStatusService)()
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
        Private _typeId As [Int64]
        Private _parentId As [Int64]
        Private _polledDate As Date
        Private _transactionId As [Int64]
        Private _databaseName As String
        Private _userInfo As String
        ''' <summary>
        ''' Passed to MessageUtility.Send as the queue number; both constructors set it to 1 and it
        ''' has no setter.
        ''' </summary>
        Private _queueNumber As Integer

        ''' <summary>
        ''' Writes the backing field directly, with the same effect as the EntityId setter, so
        ''' PerformAction and DataSource then work with the new id.
        ''' </summary>
        Public Sub TransformEntityId(ByVal id As Integer) Implements IMxMessage.TransformEntityId
            _entityId = id
        End Sub

        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New()
            ' Defaults: ids 0, the default Date for the poll time, "Unknown" as database name and
            ' an empty user string; FromDate and ToDate keep their default values.
            _entityId = Nothing
            _typeId = Nothing
            _parentId = Nothing
            _polledDate = Nothing
            _transactionId = Nothing
            _databaseName = "Unknown"
            _userInfo = String.Empty
            _queueNumber = 1
        End Sub

        ''' <summary>
        ''' Resets every field to the same defaults as the parameterless constructor, then applies
        ''' the arguments through the properties. fromDate and toDate are kept for PerformAction,
        ''' while PolledDate is set to the current time rather than taken from the caller.
        ''' </summary>
        Public Sub New(ByVal entityId As Integer, ByVal typeId As [Int64], parentId As [Int64], ByVal fromDate As Date, ByVal toDate As Date)

            _entityId = Nothing
            _typeId = Nothing
            _parentId = Nothing
            _polledDate = Nothing
            _transactionId = Nothing
            _databaseName = "Unknown"
            _userInfo = String.Empty
            _queueNumber = 1

            ' add contructor with paramaters

            Me.EntityId = entityId
            Me.TypeId = typeId
            Me.ParentId = parentId
            Me.PolledDate = DateTime.Now
            Me.FromDate = fromDate
            Me.ToDate = toDate

        End Sub

        ''' <summary>
        ''' Interface
        ''' </summary>

        Public Property EntityId As Integer Implements IMxMessage.EntityId
            Get
                Return _entityId
            End Get
            Set(ByVal value As Integer)
                _entityId = value
            End Set
        End Property

        Public Property TypeId As [Int64]
            Get
                Return _typeId
            End Get
            Set(ByVal value As [Int64])
                _typeId = value
            End Set
        End Property

        Public Property ParentId As [Int64]
            Get
                Return _parentId
            End Get
            Set(ByVal value As [Int64])
                _parentId = value
            End Set
        End Property

        Public Property PolledDate As Date Implements IMxMessage.PolledDate
            Get
                Return _polledDate
            End Get
            Set(ByVal value As Date)
                _polledDate = value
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
        ''' Builds a new one-item list on each read, describing the request by entity, type and
        ''' parent id with a fixed name.
        ''' </summary>
        Public ReadOnly Property DataSource As System.Collections.IList Implements IMxMessage.DataSource
            Get
                Dim allData As New List(Of LabourProcessEntityMessageInfo)
                Dim labourProcessEntityMessageInfo As New LabourProcessEntityMessageInfo
                labourProcessEntityMessageInfo.EntityId = EntityId
                labourProcessEntityMessageInfo.TypeId = TypeId
                labourProcessEntityMessageInfo.ParentId = ParentId
                labourProcessEntityMessageInfo.Name = "Labour Process Entity Measure being generated for EntityID"

                allData.Add(labourProcessEntityMessageInfo)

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
            ' Hands this instance to MessageUtility with QueueNumber, which is 1, and Nothing as
            ' the last argument; the Boolean result comes straight from that call.
            Return MessageUtility.Send(Me, queueType, QueueNumber, priority, Nothing)
        End Function

        Public Class LabourProcessEntityMessageInfo
            Public Property Name As String
            Public Property EntityId As Int32
            Public Property TypeId As [Int64]
            Public Property ParentId As [Int64]
            Public Property FromDate As DateTime
            Public Property ToDate As DateTime

        End Class

        Public Property FromDate As DateTime

        Public Property ToDate As DateTime


        ''' <summary>
        ''' Perform the action 
        ''' </summary>
        ''' <returns>0 = success
        ''' 1 - failed</returns>
        ''' <remarks></remarks>
        Public Function PerformAction(ByVal message As System.Messaging.Message, taskController As RENVATEC.Utilities.ITaskController) As Brinofen.MessageQueuing.Interfaces.ActionResult Implements Brinofen.MessageQueuing.Interfaces.IMxMessage.PerformAction

            ' get labour pay allocation status
            Dim labourStatus As BusinessObjects.Labour.LabourPayAllocationStatus = LabourPayAllocationStatusService.GetByEntityId(EntityId)

            ' With no stored status, a Pending status with no process time is built in memory and
            ' is only saved once processing starts. GetByEntityId runs outside the Try, so an
            ' exception from it reaches the caller instead of the ProcessingError path.
            If IsNothing(labourStatus) = True Then

                ' create status
                labourStatus = New BusinessObjects.Labour.LabourPayAllocationStatus With {.EntityId = EntityId,
                                                                                          .PayAllocationStatus = BusinessObjects.Labour.LabourPayAllocationStatus.PayAllocationStatuses.Pending,
                                                                                          .ProcessTime = Nothing}

            End If

            ' Only Pending statuses are processed, so a status in Processing or ProcessingError
            ' skips the whole block and still returns 0.
            Try

                ' process if the pay is stale.. i.e. not already processed today
                If labourStatus.PayAllocationStatus = BusinessObjects.Labour.LabourPayAllocationStatus.PayAllocationStatuses.Pending Then

                    ' Example: a Pending status whose process time is yesterday is processed,
                    ' while one whose process time is today is skipped and returns 0 without
                    ' calling the analysis service.
                    If labourStatus.ProcessTime.Date <> Date.Today.Date Then

                        'processing
                        labourStatus.PayAllocationStatus = BusinessObjects.Labour.LabourPayAllocationStatus.PayAllocationStatuses.Processing
                        ' Saving Processing before the long-running call takes the status out of
                        ' Pending, so another message for the same entity that reads it meanwhile
                        ' skips processing.
                        LabourPayAllocationStatusService.Save(labourStatus)

                        Labour.AnalysisService.ProcessAllLabourPay(EntityId, FromDate, ToDate, Nothing)

                        'back to pending
                        labourStatus.PayAllocationStatus = BusinessObjects.Labour.LabourPayAllocationStatus.PayAllocationStatuses.Pending
                        ' Restored to Pending only after ProcessAllLabourPay returns without
                        ' error; if it throws, the catch block saves ProcessingError instead.
                        LabourPayAllocationStatusService.Save(labourStatus)

                    End If

                End If

                ' Also reached when nothing was processed, so a skipped message reports the same
                ' result as a processed one.
                Return 0

            Catch ex As Exception
                ' The log entry carries the entity id and the full exception text, including the
                ' stack trace.
                MxLogger.LogError(MxLogger.LogCategory.Labour, MxLogger.EventId.Error, 0, "Process Labour Message", Nothing, "Error processing labour pay for entity ID: {0} - Error: {1}", EntityId, ex.ToString)

                ' failed
                labourStatus.PayAllocationStatus = BusinessObjects.Labour.LabourPayAllocationStatus.PayAllocationStatuses.ProcessingError
                ' Saving ProcessingError keeps the status out of Pending, so later messages for
                ' this entity skip processing while it stays in that state.
                LabourPayAllocationStatusService.Save(labourStatus)

                Return 1


            End Try

        End Function


    End Class

End Namespace
