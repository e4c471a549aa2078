' Two serializable queue messages hand loyalty benefit-allocation work to
' IBenefitAllocationService. One grants benefits for an allocation id and a batch id, and the
' other applies an allocation by its id alone. Each message carries only integer ids, set through
' the constructor or the properties. A sender builds the message and calls Send to queue it. The
' consumer later calls PerformAction, which resolves the service from IoC at that moment and makes
' the single service call. Any exception from that call is logged and turned into a Failed result
' instead of propagating.
Imports Brinofen.MessageQueuing
Imports Brinofen.Services.BaseSystem.Queues
Imports Brinofen.Services.Loyalty.Interfaces
Imports RENVATEC.Utilities
Imports Brinofen.Common
Imports Brinofen.MessageQueuing.Attributes
Imports Brinofen.MessageQueuing.Interfaces
Imports System.Messaging
Imports Brinofen.MessageQueuing.Queues

<Serializable()>
Public Class LoyaltyBenefitAllocationGrantMessage
    Inherits LoyaltyMessageBase

    ''' <summary>
    ''' Allocation id passed to GrantBenefits and written into the error log when that call throws.
    ''' </summary>
    Private _benefitAllocationId As Integer
    Private _batchId As Integer

    ''' <summary>
    ''' Resolved from the container on every read with no backing field, so the service is never
    ''' part of the serialized message and is obtained only where PerformAction runs.
    ''' </summary>
    Protected ReadOnly Property BenefitAllocationService As IBenefitAllocationService
        Get
            Return IoC.Resolve(Of IBenefitAllocationService)()
        End Get
    End Property

    Public Property BenefitAllocationId As Integer
        Get
            Return _benefitAllocationId
        End Get
        Set(value As Integer)
            _benefitAllocationId = value
        End Set
    End Property

    Public Property BatchId As Integer
        Get
            Return _batchId
        End Get
        Set(value As Integer)
            _batchId = value
        End Set
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal benefitAllocationId As Integer, ByVal batchId As Integer)
        _benefitAllocationId = benefitAllocationId
        _batchId = batchId
    End Sub

    ''' <summary>
    ''' Returns Completed when GrantBenefits returns normally. Any exception is caught, logged with
    ''' the allocation id and the full exception text, and reported as Failed, so the caller never
    ''' sees the exception itself.
    ''' </summary>
    Public Overrides Function PerformAction() As ActionResult
        Dim result = ActionResult.Completed

        Try
            BenefitAllocationService.GrantBenefits(_benefitAllocationId, _batchId)
        Catch ex As Exception
            MxLogger.LogError(MxLogger.LogCategory.RENVATEC_ERROR, MxLogger.EventId.Exception, additionalMessage:=$"Loyalty BenefitAllocation Grant",
                              message:="Error occurred granting benefit allocation:{0} . Exception: {1}", objs:={_benefitAllocationId, ex.ToString()})
            result = ActionResult.Failed
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Whatever queueType is given, the message is sent with MxQueueType.PrivateNormal, and the
    ''' caller's priority is passed on.
    ''' </summary>
    Public Overrides Function Send(Of T)(Optional queueType As MxQueueType = MxQueueType.Default, Optional priority As MessagePriority = MessagePriority.Normal) As Boolean
        Return MessageUtility.Send(Me, MxQueueType.PrivateNormal, priority, MessagePriority.Normal)
    End Function

    Public Overrides ReadOnly Property MessageTypeDescription As String
        Get
            Return "Loyalty Batch"
        End Get
    End Property

    ''' <summary>
    ''' Both compression hooks are empty; the message holds only two integer fields.
    ''' </summary>
    Protected Overrides Sub Decompress()
    End Sub

    Public Overrides Sub Compress()
    End Sub
End Class

<Serializable()>
Public Class LoyaltyBenefitAllocationApplyMessage
    Inherits LoyaltyMessageBase

    Private _benefitAllocationId As Integer

    ''' <summary>
    ''' Resolved on each access, as in the grant message, so it is not serialized.
    ''' </summary>
    Protected ReadOnly Property BenefitAllocationService As IBenefitAllocationService
        Get
            Return IoC.Resolve(Of IBenefitAllocationService)()
        End Get
    End Property

    Public Sub New()
    End Sub

    Public Property BenefitAllocationId As Integer
        Get
            Return _benefitAllocationId
        End Get
        Set(value As Integer)
            _benefitAllocationId = value
        End Set
    End Property

    Public Sub New(ByVal benefitAllocationId As Integer)
        _benefitAllocationId = benefitAllocationId
    End Sub

    ''' <summary>
    ''' Same pattern as the grant message: Completed on success, or Failed after logging when
    ''' ApplyBenefitAllocation throws.
    ''' </summary>
    Public Overrides Function PerformAction() As ActionResult
        Dim result = ActionResult.Completed

        Try
            BenefitAllocationService.ApplyBenefitAllocation(_benefitAllocationId)
        Catch ex As Exception
            MxLogger.LogError(MxLogger.LogCategory.RENVATEC_ERROR, MxLogger.EventId.Exception, additionalMessage:=$"Loyalty BenefitAllocation Apply",
                              message:="Error occurred applying benefit allocation:{0} . Exception: {1}", objs:={_benefitAllocationId, ex.ToString()})
            result = ActionResult.Failed
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Like the grant message, this ignores queueType and always uses MxQueueType.PrivateNormal.
    ''' </summary>
    Public Overrides Function Send(Of T)(Optional queueType As MxQueueType = MxQueueType.Default, Optional priority As MessagePriority = MessagePriority.Normal) As Boolean
        Return MessageUtility.Send(Me, MxQueueType.PrivateNormal, priority, MessagePriority.Normal)
    End Function

    ''' <summary>
    ''' Same description string as the grant message.
    ''' </summary>
    Public Overrides ReadOnly Property MessageTypeDescription As String
        Get
            Return "Loyalty Batch"
        End Get
    End Property

    Protected Overrides Sub Decompress()
    End Sub

    Public Overrides Sub Compress()
    End Sub
End Class
