Imports System.Xml
Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A shift tied to a day by MXDayID. MxShift has the same shift fields but carries EntityID and
    ''' BusinessDay instead of MXDayID. Unlike MxShift, this class has no XmlNode constructor, so it
    ''' can be written to XML but not built from it.
    ''' </summary>
    Public Class MxDayShift

        Public Property MXDayShiftID As Long
        Public Property MXDayID As Long
        ''' <summary>
        ''' A plain Integer rather than an enum, so any number read from the ShiftType column is
        ''' kept unchanged.
        ''' </summary>
        Public Property ShiftType As Integer
        Public Property ShiftNumber As Integer
        Public Property ShiftOpen As DateTime
        Public Property ShiftClose As DateTime
        Public Property Title As String
        Public Property Description As String
        Public Property ExportComplete As Boolean
        Public Property AccountsExportComplete As Boolean
        Public Property Source As String
        Public Property AuthorisedBy As String
        Public Property RegisterID As Long
        Public Property ClerkID As Long
        Public Property ClerkName As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row only, by column name; MxDayShiftList and MxDayShiftDetailList call
        ''' Read before each construction.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            MXDayShiftID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "MXDayShiftID", Nothing)
            MXDayID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "MXDayID", Nothing)
            ShiftType = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ShiftType", Nothing)
            ShiftNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ShiftNumber", Nothing)
            ShiftOpen = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ShiftOpen", Nothing)
            ShiftClose = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ShiftClose", Nothing)
            Title = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Title", Nothing)
            Description = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description", Nothing)
            ExportComplete = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "ExportComplete", Nothing)
            AccountsExportComplete = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "AccountsExportComplete", Nothing)
            Source = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Source", Nothing)
            AuthorisedBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AuthorisedBy", Nothing)
            RegisterID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "RegisterID", Nothing)
            ClerkID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ClerkID", Nothing)
            ClerkName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ClerkName", Nothing)
        End Sub

        ''' <summary>
        ''' The XmlNodeProperties helper does the serialization; nodeName and dateFormat are passed
        ''' to it unchanged, so the caller chooses the element name and the date format.
        ''' </summary>
        Public Function ToXmlNode(ByVal document As XmlDocument, ByVal nodeName As String, ByVal dateFormat As String) As XmlNode
            Return XmlNodeProperties.ToXmlNode(Me, document, nodeName, dateFormat)
        End Function

    End Class

End Namespace
