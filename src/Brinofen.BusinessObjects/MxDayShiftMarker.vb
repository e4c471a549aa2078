Imports System.Xml
Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A marker at a point in time for an entity and register. MarkerType keeps an MxMarkerType
    ''' value as a raw Byte, so it is read and written without casts.
    ''' </summary>
    Public Class MxDayShiftMarker

        ''' <summary>Marker types 1 and 2 mark shifts; the others are day markers.</summary>
        Public Enum MxMarkerType As Byte
            CloseMarker = 0
            ShiftOpenMarker = 1
            ShiftCloseMarker = 2
            CloseOpenMarker = 3
            NextBusinessDayMarker = 4
            NextOpenMarker = 5
        End Enum

        ''' <summary>
        ''' AutoMarker is 0 and WorkFlow is 1 by declaration order. The Source property is a String,
        ''' so nothing ties its value to these names.
        ''' </summary>
        Public Enum MxMarkerSource
            AutoMarker
            WorkFlow
        End Enum

        Public Property MXDayShiftMarkerID As Long
        ''' <summary>
        ''' Held as a Byte rather than MxMarkerType. It can be compared with the enum directly
        ''' because the enum's underlying type is also Byte.
        ''' </summary>
        Public Property MarkerType As Byte
        Public Property EntityID As Long
        Public Property Description As String
        Public Property MarkerDateTime As DateTime
        Public Property PosCalendarDay As DateTime
        Public Property Source As String
        Public Property RegisterID As Long
        ''' <summary>
        ''' Is BusinessDay (0) after the parameterless constructor, because that is the enum's zero
        ''' value.
        ''' </summary>
        Public Property DayType As MxDayRule.DayType

        Public ReadOnly Property IsDayMarkerType As Boolean
            Get
                ' Tests only for the two shift types, so every other byte counts as a day marker:
                ' 2 gives False, 4 gives True, and an unnamed value such as 9 also gives True.
                Return MarkerType <> MxMarkerType.ShiftOpenMarker AndAlso MarkerType <> MxMarkerType.ShiftCloseMarker
            End Get
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' dayType is optional and falls back to BusinessDay, so callers that leave it out get a
        ''' business-day marker.
        ''' </summary>
        Public Sub New(ByVal mxDayShiftMarker As Long, ByVal markerType As Byte, ByVal entityID As Long, ByVal description As String, ByVal markerDateTime As DateTime,
                       ByVal posCalendarDay As DateTime, ByVal source As String, ByVal registerID As Long, Optional ByVal dayType As MxDayRule.DayType = MxDayRule.DayType.BusinessDay)
            MXDayShiftMarkerID = mxDayShiftMarker
            Me.MarkerType = markerType
            Me.EntityID = entityID
            Me.Description = description
            Me.MarkerDateTime = markerDateTime
            Me.PosCalendarDay = posCalendarDay
            Me.Source = source
            Me.RegisterID = registerID
            Me.DayType = dayType
        End Sub

        ''' <summary>
        ''' Copies all nine properties. Each is a value type or an immutable String, so the copy
        ''' shares nothing that a later change to the original could alter.
        ''' </summary>
        Public Sub New(ByVal source As MxDayShiftMarker)
            Me.New(source.MXDayShiftMarkerID, source.MarkerType, source.EntityID, source.Description, source.MarkerDateTime, source.PosCalendarDay, source.Source, source.RegisterID, source.DayType)
        End Sub

        ''' <summary>
        ''' Reads the current row by column name. DayType is read as an Integer and cast without a
        ''' check, so a stored 2 becomes an unnamed DayType.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            MXDayShiftMarkerID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "MXDayShiftMarkerID", Nothing)
            MarkerType = MxDataUtility.TryGetValueFromReader(Of Byte)(reader, "MarkerType", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            Description = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description", Nothing)
            MarkerDateTime = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "MarkerDateTime", Nothing)
            PosCalendarDay = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "PosCalendarDay", Nothing)
            Source = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Source", Nothing)
            RegisterID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "RegisterID", Nothing)
            DayType = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "DayType", Nothing), MxDayRule.DayType)
        End Sub

        ''' <summary>Reads a marker posted as a "dayShiftMarker" element, one attribute per property (as ToXmlNode writes it).</summary>
        Public Sub New(ByVal node As XmlNode)
            XmlNodeProperties.Load(Me, node)
        End Sub

        ''' <summary>
        ''' Passes nodeName and dateFormat straight to XmlNodeProperties, the same helper the
        ''' XmlNode constructor loads from.
        ''' </summary>
        Public Function ToXmlNode(ByVal document As XmlDocument, ByVal nodeName As String, ByVal dateFormat As String) As XmlNode
            Return XmlNodeProperties.ToXmlNode(Me, document, nodeName, dateFormat)
        End Function

    End Class

End Namespace
