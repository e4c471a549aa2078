Imports System.Xml
Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A shift for an entity and business day, with the same shift fields as MxDayShift. Unlike
    ''' MxDayShift, it can be built from an XmlNode as well as written to one.
    ''' </summary>
    Public Class MxShift

        ''' <summary>
        ''' ShiftType holds these as a plain Integer: 0 for Cashier and 1 for Register. Any other
        ''' number read from the data is kept as it is.
        ''' </summary>
        Public Enum MxShiftType
            Cashier = 0
            Register = 1
        End Enum

        Public Property MXShiftID As Long
        Public Property EntityID As Long
        Public Property ShiftType As Integer
        Public Property ShiftNumber As Integer
        Public Property ShiftOpen As DateTime
        Public Property ShiftClose As DateTime
        ''' <summary>
        ''' Read from its own column, separately from ShiftOpen and ShiftClose, so it can differ
        ''' from the date of either one.
        ''' </summary>
        Public Property BusinessDay As DateTime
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
        ''' Reads the current row by column name; MxShiftList calls Read before each construction,
        ''' and any other caller must do the same.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            MXShiftID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "MXShiftID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            ShiftType = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ShiftType", Nothing)
            ShiftNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ShiftNumber", Nothing)
            ShiftOpen = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ShiftOpen", Nothing)
            ShiftClose = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ShiftClose", Nothing)
            BusinessDay = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "BusinessDay", Nothing)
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

        ''' <summary>Reads a shift posted as a "shift" element, one attribute per property (as ToXmlNode writes it).</summary>
        Public Sub New(ByVal node As XmlNode)
            XmlNodeProperties.Load(Me, node)
        End Sub

        ''' <summary>
        ''' Writes through the same XmlNodeProperties helper that the XmlNode constructor reads
        ''' with; nodeName and dateFormat are passed through unchanged.
        ''' </summary>
        Public Function ToXmlNode(ByVal document As XmlDocument, ByVal nodeName As String, ByVal dateFormat As String) As XmlNode
            Return XmlNodeProperties.ToXmlNode(Me, document, nodeName, dateFormat)
        End Function

    End Class

End Namespace
