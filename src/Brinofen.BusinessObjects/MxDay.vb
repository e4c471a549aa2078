Imports System.Xml
Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One entity's trading day: its MXDayID, the calendar day, and the open and close times, from
    ''' either a reader row or a DataRow.
    ''' </summary>
    Public Class MxDay

        Public Property MXDayID As Long
        Public Property EntityID As Long
        Public Property CalendarDay As DateTime
        Public Property DayOpen As DateTime
        Public Property DayClose As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row; the caller positions it with Read.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            MXDayID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "MXDayID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            CalendarDay = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CalendarDay", Nothing)
            DayOpen = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "DayOpen", Nothing)
            DayClose = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "DayClose", Nothing)
        End Sub

        ''' <summary>
        ''' Takes the same five columns as the reader constructor, with the same defaults, so both
        ''' sources give equal objects for equal data.
        ''' </summary>
        Public Sub New(ByVal row As DataRow)
            MXDayID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "MXDayID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "EntityID", Nothing)
            CalendarDay = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "CalendarDay", Nothing)
            DayOpen = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "DayOpen", Nothing)
            DayClose = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "DayClose", Nothing)
        End Sub

        ''' <summary>
        ''' Hands this object, the document, the element name and the date format to
        ''' XmlNodeProperties.ToXmlNode and returns whatever node that builds.
        ''' </summary>
        Public Function ToXmlNode(ByVal document As XmlDocument, ByVal nodeName As String, ByVal dateFormat As String) As XmlNode
            Return XmlNodeProperties.ToXmlNode(Me, document, nodeName, dateFormat)
        End Function

    End Class

End Namespace
