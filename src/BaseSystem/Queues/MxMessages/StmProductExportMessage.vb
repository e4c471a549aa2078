' Queues an export of products for one entity to the STM export service, optionally limited to a
' list of sales item ids. The constructor joins the ids into a comma-separated SalesItemIds
' string, which is the form that travels with the message. The private SalesItemIdList parses that
' string back when the message is processed or sent. Send derives a base queue name, lets
' MessageUtility.GetSmallestQueue choose among the configured numbered queues, and sends a fresh
' copy there. PerformAction calls ExportProducts with either the parsed ids or Int64.MinValue when
' there are none.
Imports System.Messaging
Imports System.Xml.Serialization
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects.MxCustomisation
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Exceptions
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues


Namespace BaseSystem.Queues.MxMessages

    ''' <summary>
    ''' DataSource and SalesItemIdList carry XmlIgnore, so the XML form of the message holds the ids
    ''' only as the SalesItemIds string.
    ''' </summary>
    <Serializable()> _
    Public Class StmProductExportMessage : Implements IMxMessage

        ''' <summary>
        ''' Defaults: entity 0, default poll date, "Unknown" as database name, empty user string and
        ''' queue number 1. SalesItemIds stays Nothing, which SalesItemIdList treats like an empty
        ''' string.
        ''' </summary>
        Public Sub New()
            _entityId = Nothing
            _polledDate = Nothing
            _transactionId = Nothing
            _databaseName = "Unknown"
            _userInfo = String.Empty
            _queueNumber = 1
        End Sub

        Public Sub New(ByVal entityId As [Int64], ByVal salesItemIdList As [Int64]())
            _entityId = Nothing
            _polledDate = Nothing
            _transactionId = Nothing
            _databaseName = "Unknown"
            _userInfo = String.Empty
            _queueNumber = 1
            ' CInt throws an OverflowException when entityId is outside the Int32 range.
            Me.EntityId = CInt(entityId)
            Me.PolledDate = Date.Now
            SalesItemIds = ""
            ' Example: ids {5, 12} build "5,12," and the trailing comma is trimmed to "5,12". An
            ' empty array or Nothing leaves SalesItemIds as the empty string set just above.
            If Not IsNothing(salesItemIdList) Then
                For Each salesItemId As [Int64] In salesItemIdList
                    SalesItemIds += String.Format("{0},", salesItemId)
                Next
                If SalesItemIds.EndsWith(",") Then
                    SalesItemIds = SalesItemIds.Substring(0, SalesItemIds.Length - 1)
                End If
            End If
        End Sub


        ''' Interface
        ''' </summary>
        Private Const _messageTypeDescription As String = "SalesData"

        Private _entityId As Int32
        Private _polledDate As Date
        Private _transactionId As [Int64]
        Private _databaseName As String
        Private _userInfo As String
        ''' <summary>
        ''' Set to 1 in both constructors but not used by Send, which picks its own queue number.
        ''' </summary>
        Private _queueNumber As Integer
        Private _salesItemIds As String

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

        Public Property PolledDate As Date Implements IMxMessage.PolledDate
            Get
                Return _polledDate
            End Get
            Set(ByVal value As Date)
                _polledDate = value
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

        Public Property DatabaseName As String Implements IMxMessage.DatabaseName
            Get
                Return _databaseName
            End Get
            Set(ByVal value As String)
                _databaseName = value
            End Set
        End Property

        Public ReadOnly Property QueueNumber As Integer
            Get
                Return _queueNumber
            End Get
        End Property

        Public Sub Compress() Implements IMxMessage.Compress

        End Sub

        Public Sub TransformEntityId(ByVal id As Integer) Implements IMxMessage.TransformEntityId
            _entityId = id
        End Sub

        Public ReadOnly Property MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property
        <XmlIgnore()> _
        Public ReadOnly Property DataSource As IList Implements IMxMessage.DataSource
            Get
                Dim allData As New List(Of StmProductExportMessageInfo)
                Dim taskMessageType As New StmProductExportMessageInfo
                taskMessageType.EntityId = EntityId
                taskMessageType.SalesItemIds = SalesItemIds
                taskMessageType.Name = "STM Export Process"
                allData.Add(taskMessageType)
                Return allData
            End Get
        End Property

        Public Class StmProductExportMessageInfo
            Public Property Name As String
            Public Property EntityId As Int32
            Public Property SalesItemIds As String
        End Class

        #Region "Supplimentary Proeprties"
        Public Property SalesItemIds As String
            Get
                Return _salesItemIds
            End Get
            Set(ByVal value As String)
                _salesItemIds = value
            End Set
        End Property

        ''' <summary>
        ''' Parsed from the string on each access, so PerformAction parses it up to twice. An empty
        ''' or Nothing string gives an empty list, while a part that is not a valid Int64, such as
        ''' the empty piece in "5,,12", makes Int64.Parse throw a FormatException.
        ''' </summary>
        <XmlIgnore()> _
        Private ReadOnly Property SalesItemIdList As List(Of [Int64])
            Get
                If String.IsNullOrEmpty(_salesItemIds) Then
                    Return New List(Of [Int64])
                End If

                Dim salesItemIdArray As String() = _salesItemIds.Split(","c)
                Return salesItemIdArray.Select(Function(x) [Int64].Parse(x)).ToList
            End Get
        End Property
        #End Region


        Public Function PerformAction(message As Message, taskController As ITaskController) As ActionResult Implements IMxMessage.PerformAction
            ' With no ids, ExportProducts is called with the single value Int64.MinValue;
            ' otherwise the parsed ids go through as an array, so "5,12" becomes {5, 12}.
            If SalesItemIdList.Count = 0 Then
                StmExportService.ExportProducts(EntityId, [Int64].MinValue)
            Else
                StmExportService.ExportProducts(EntityId, SalesItemIdList.ToArray)
            End If
            ' Nothing is the success result here; exceptions from parsing or from the export
            ' service are not caught and reach the caller.
            Return Nothing
        End Function

        Public Function Send(Optional ByVal queueType As MxQueueType = Nothing, Optional ByVal priority As MessagePriority = MessagePriority.Normal, Optional ByRef testQueueName As String = Nothing) As Boolean
            ' Build usable queue base name
            Dim queue As MxMessageQueue(Of StmProductExportMessage)
            ' Without a test name, the queue is built from queueType and number 1; with one, the
            ' name is testQueueName plus "-1". In both cases the last two characters of the
            ' resulting name are cut off to get the base name, so "export-1" becomes "export".
            If String.IsNullOrEmpty(testQueueName) Then
                queue = New MxMessageQueue(Of StmProductExportMessage)(queueType, 1)
            Else
                queue = New MxMessageQueue(Of StmProductExportMessage)(testQueueName & "-1")
            End If
            Dim baseQueueName As String = queue.QueueName.Remove(queue.QueueName.Length - 2, 2)

            ' Resolve most available queue
            queue = New MxMessageQueue(Of StmProductExportMessage)(String.Format("{0}-{1}", baseQueueName, MessageUtility.GetSmallestQueue(baseQueueName, Math.Max(CInt(CustomisationService.GetCustomisation(CustomisationFunction.MessageQueuingQueueCount, 0, Nothing)), 1))))
            ' Because testQueueName is ByRef, the caller gets back the name of the queue actually
            ' used.
            testQueueName = queue.QueueName
            ' A new message is built from EntityId and the parsed ids, so the sent copy has its
            ' own PolledDate and the default DatabaseName, UserInfo and TransactionId rather than
            ' this instance's values.
            Dim exportMessage As New StmProductExportMessage(EntityId, SalesItemIdList.ToArray)
            Return queue.Send(exportMessage, priority, "AutoGenerated")
        End Function



    End Class
End Namespace
