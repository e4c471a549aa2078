Imports System.Messaging
Imports Brinofen.BusinessObjects
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Messages
Imports Brinofen.MessageQueuing.Queues
Imports RENVATEC.Utilities

Namespace BaseSystem.Queues

    ''' <summary>
    ''' A loyalty message: the polled transaction's summary and loyalty information, the latter
    ''' packed while the message travels; a subclass does the work.
    ''' </summary>
    <Serializable()>
    Public MustInherit Class LoyaltyMessageBase
        Inherits MxMessageBase

        ''' <summary>
        ''' These are public fields, not properties, and all three are serialized with the message.
        ''' </summary>
        Public Summary As TransactionSummary
        Public LoyaltyInformation As LoyaltyPollingInformation
        ''' <summary>
        ''' Holds the packed form of LoyaltyInformation. After Compress or Decompress runs on a
        ''' non-null source, only one of the two fields is set.
        ''' </summary>
        Public CompressedLoyaltyInformation As Byte()

        ''' <summary>
        ''' Leaves Summary, LoyaltyInformation and the packed bytes as Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal summary As TransactionSummary, ByVal loyaltyInfo As LoyaltyPollingInformation)
            Me.Summary = summary
            LoyaltyInformation = loyaltyInfo
        End Sub

        Public Overrides ReadOnly Property MessageTypeDescription As String
            Get
                Return "Loyalty"
            End Get
        End Property

        Public Overrides Sub Compress()
            ' When LoyaltyInformation is Nothing, any bytes already packed are kept, so a second
            ' call changes nothing.
            If LoyaltyInformation IsNot Nothing Then
                CompressedLoyaltyInformation = mod_RENVATEC_Compression.CompressObject(LoyaltyInformation, CompressionFormat.Binary)
                ' Clearing the object after packing means only the bytes are serialized when the
                ' message is sent.
                LoyaltyInformation = Nothing
            End If
        End Sub

        Protected Overridable Sub Decompress()
            ' The reverse of Compress. The bytes are dropped once unpacked, and a message that was
            ' never compressed keeps the LoyaltyInformation it was built with.
            If CompressedLoyaltyInformation IsNot Nothing Then
                LoyaltyInformation = mod_RENVATEC_Compression.DecompressObject(Of LoyaltyPollingInformation)(CompressedLoyaltyInformation, CompressionFormat.Binary)
                CompressedLoyaltyInformation = Nothing
            End If
        End Sub

        Public Overrides Function PerformAction(ByVal message As Message, ByVal taskController As ITaskController) As ActionResult
            ' Must run before the subclass overload so that the overload sees LoyaltyInformation
            ' instead of the bytes. The message and taskController arguments are not passed on.
            Decompress()
            Return PerformAction()
        End Function

        Public MustOverride Overloads Function PerformAction() As ActionResult

        ''' <summary>
        ''' The type parameter T is not used in the body. The defaults are the Default queue and
        ''' Normal priority, and 1 is passed through to MessageUtility.Send.
        ''' </summary>
        Public Overridable Function Send(Of T)(Optional ByVal queueType As MxQueueType = MxQueueType.Default, Optional ByVal priority As MessagePriority = MessagePriority.Normal) As Boolean
            Return MessageUtility.Send(Me, queueType, 1, priority)
        End Function

    End Class

End Namespace
