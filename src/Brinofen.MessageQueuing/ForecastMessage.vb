Imports System.Messaging
Imports System.Xml.Serialization
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.MessageQueuing.Messages
Imports RENVATEC.Utilities

Namespace Global.Brinofen.MessageQueuing.Model

    ''' <summary>
    ''' A forecasting job: Action names the work, which a subclass does. The job's data travels
    ''' compressed (packed when the message is built, unpacked by Decompress).
    ''' </summary>
    <Serializable()>
    Public MustInherit Class ForecastMessage
        Inherits MxMessageBase

        Public Enum ForecastAction
            InsertIntroduceItemsAndImpactsToCacheForEntities
            InsertScaleToCacheForEntities
            UpdateRollingCacheForDay
            UpdateRollingCacheForDateRange
            InsertIntroduceItemImpactFromImport
        End Enum

        Public Property Action As ForecastAction
        ''' <summary>
        ''' StartDate is set by the entity/date constructors and the cannibalisation-import
        ''' constructor. EndDate is set only by the five-argument constructor, so every other job
        ''' leaves it at Date's default.
        ''' </summary>
        Public Property StartDate As Date
        Public Property EndDate As Date
        ''' <summary>
        ''' Nothing means either that the payload has not been packed yet or that Decompress has
        ''' already unpacked it. The properties below are XmlIgnore'd, so under XML serialization
        ''' only this array carries them.
        ''' </summary>
        Public Property Compressed As Byte()
        <XmlIgnore()> Public Property User As BusinessUser
        <XmlIgnore()> Public Property ForecastingIntroduceItems As List(Of Long)
        <XmlIgnore()> Public Property ToEntityIds As List(Of Long)
        <XmlIgnore()> Public Property ForecastingAdjustmentScale As ForecastingAdjustmentScale
        <XmlIgnore()> Public Property ForecastingIntroduceItemImpact As List(Of ForecastingIntroduceItemImpact)
        <XmlIgnore()> Public Property ForecastCannibalisationImport As ForecastCannibalisationImport

        ''' <summary>
        ''' Sets nothing and does not call Compress, so Compressed stays Nothing and every payload
        ''' property stays at its default.
        ''' </summary>
        Protected Sub New()
        End Sub

        ''' <summary>
        ''' Compress runs last so that User is in the packed array. Compress does nothing once
        ''' Compressed is set, so packing earlier would freeze a Nothing in User's slot.
        ''' </summary>
        Protected Sub New(ByVal action As ForecastAction, ByVal entityID As Integer, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal user As BusinessUser)
            Me.New(action, entityID, startDate)
            Me.EndDate = endDate
            Me.User = user
            Compress()
        End Sub

        ''' <summary>
        ''' EntityId and both dates stay at their defaults; the packed array holds only the scale,
        ''' and its other five slots are Nothing.
        ''' </summary>
        Protected Sub New(ByVal action As ForecastAction, ByVal forecastingAdjustmentScale As ForecastingAdjustmentScale)
            Me.Action = action
            Me.ForecastingAdjustmentScale = forecastingAdjustmentScale
            Compress()
        End Sub

        ''' <summary>
        ''' The two lists are stored as the references passed in. Later changes to them reach the
        ''' packed data only if made before the Compress call below.
        ''' </summary>
        Protected Sub New(ByVal action As ForecastAction, ByVal forecastingIntroduceItemIDs As List(Of Long), ByVal toEntityIDs As List(Of Long))
            Me.Action = action
            ForecastingIntroduceItems = forecastingIntroduceItemIDs
            Me.ToEntityIds = toEntityIDs
            Compress()
        End Sub

        ''' <summary>
        ''' Chains to the private constructor for Action, EntityId and StartDate, then packs the
        ''' impact list. EndDate and User are left unset.
        ''' </summary>
        Protected Sub New(ByVal action As ForecastAction, ByVal forecastingIntroduceImpactItems As List(Of ForecastingIntroduceItemImpact), ByVal entityID As Integer, ByVal startDate As DateTime)
            Me.New(action, entityID, startDate)
            ForecastingIntroduceItemImpact = forecastingIntroduceImpactItems
            Compress()
        End Sub

        ''' <summary>
        ''' EntityId is not set and stays 0. Only StartDate and the import object describe this job.
        ''' </summary>
        Protected Sub New(ByVal action As ForecastAction, ByVal forecastCannibalisationImport As ForecastCannibalisationImport, ByVal startDate As DateTime)
            Me.Action = action
            Me.StartDate = startDate
            Me.ForecastCannibalisationImport = forecastCannibalisationImport
            Compress()
        End Sub

        ''' <summary>
        ''' Does not call Compress. Each public constructor that chains here sets its own payload
        ''' first and compresses afterwards.
        ''' </summary>
        Private Sub New(ByVal action As ForecastAction, ByVal entityID As Integer, ByVal startDate As DateTime)
            Me.Action = action
            Me.EntityId = entityID
            Me.StartDate = startDate
        End Sub

        ''' <summary>
        ''' Packs the six payload properties into an array whose index order (User = 0 through
        ''' ForecastCannibalisationImport = 5) must match Decompress. It runs only once: after the
        ''' first call, changes to those properties are not repacked until Decompress clears
        ''' Compressed.
        ''' </summary>
        Public Overrides Sub Compress()
            If Compressed Is Nothing Then
                Compressed = mod_RENVATEC_Compression.CompressObject(New Object() {User, ForecastingIntroduceItems, ToEntityIds, ForecastingAdjustmentScale, ForecastingIntroduceItemImpact, ForecastCannibalisationImport}, CompressionFormat.Binary)
            End If
        End Sub

        ''' <summary>
        ''' A subclass calls this before reading the payload. Clearing Compressed at the end makes a
        ''' second call a no-op and lets a later Compress pack the current values again.
        ''' </summary>
        Protected Sub Decompress()
            If Compressed IsNot Nothing Then
                Dim data = mod_RENVATEC_Compression.DecompressObject(Of Object())(Compressed, CompressionFormat.Binary)
                ' Slots packed as Nothing come back as Nothing. For a message built only by the
                ' scale constructor, every payload property except ForecastingAdjustmentScale ends
                ' up Nothing.
                User = CType(data(0), BusinessUser)
                ForecastingIntroduceItems = CType(data(1), List(Of Long))
                ToEntityIds = CType(data(2), List(Of Long))
                ForecastingAdjustmentScale = CType(data(3), ForecastingAdjustmentScale)
                ForecastingIntroduceItemImpact = CType(data(4), List(Of ForecastingIntroduceItemImpact))
                ForecastCannibalisationImport = CType(data(5), ForecastCannibalisationImport)
                Compressed = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Each subclass chooses the queue it sends to; priority defaults to Normal.
        ''' </summary>
        Public MustOverride Function Send(Optional ByVal priority As MessagePriority = MessagePriority.Normal, Optional ByRef testQueueName As String = Nothing) As Boolean

    End Class

End Namespace
