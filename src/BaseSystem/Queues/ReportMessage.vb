Imports Brinofen.BusinessObjects
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Messages
Imports Brinofen.MessageQueuing.Queues
Imports System.Messaging

Namespace BaseSystem.Queues

    ''' <summary>One report of a queued batch: the task server creates it for the user and process that queued it.</summary>
    <Serializable()>
    Public Class ReportMessage
        Inherits MxMessageBase

        Public Property ReportProvider As IReportProvider
        Public Property ProcessId As Guid
        Public Property User As BusinessUser
        ''' <summary>
        ''' Hide is handed to ReportCreator.CreateAllReports together with the single provider.
        ''' </summary>
        Public Property Hide As Boolean
        Public Property Sequence As Integer

        ''' <summary>
        ''' There is no parameterless constructor, so every message is built with all five values.
        ''' </summary>
        Public Sub New(ByVal reportProvider As IReportProvider, ByVal processId As Guid, ByVal user As BusinessUser, ByVal hide As Boolean, ByVal sequence As Integer)
            Me.ReportProvider = reportProvider
            Me.ProcessId = processId
            Me.User = user
            Me.Hide = hide
            Me.Sequence = sequence
        End Sub

        Public Overrides ReadOnly Property MessageTypeDescription As String
            Get
                Return "Report"
            End Get
        End Property

        ''' <summary>Sends the message to the task queue; on failure err holds the reason.</summary>
        Public Function Send(ByVal priority As MessagePriority, ByRef err As String) As Boolean
            ' Always targets the Task queue. Only a MessageQueueException is turned into False
            ' with err set; any other exception propagates. err is left unchanged when Send
            ' succeeds or returns False on its own.
            Try
                Return MessageUtility.Send(Me, MxQueueType.Task, 1, priority)
            Catch ex As MessageQueueException
                err = ex.Message
                Return False
            End Try
        End Function

        Public Overrides Function PerformAction(ByVal message As Message, ByVal taskController As RENVATEC.Utilities.ITaskController) As ActionResult
            ' Builds a ReportCreator for the process, user and task controller that queued the
            ' batch. It passes a one-element list, so each message creates the reports of one
            ' provider. Succeeded is returned whenever CreateAllReports does not throw, and the
            ' message argument is not read.
            Call New ReportCreator(ProcessId, User, taskController).CreateAllReports(New List(Of IReportProvider) From {ReportProvider}, Hide)
            Return ActionResult.Succeeded
        End Function

    End Class

End Namespace
