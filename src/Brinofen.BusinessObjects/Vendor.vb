Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class Vendor

        Public Property VendorID As Long
        Public Property LocalVendor As Boolean
        Public Property VendorName As String
        Public Property VendorNumber As String
        ''' <summary>
        ''' The start and end times are kept as strings, not parsed into times.
        ''' </summary>
        Public Property OrderConfirmationProcessStartTime As String
        Public Property OrderConfirmationProcessEndTime As String
        Public Property OrderConfirmationProcessResponseTime As Integer
        Public Property OrdersEmail As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The full-record form: name, ID, then the vendor's other fields in order. Callers fill only
        ''' the name, the ID and the local flag (the fourth of the other fields); the rest are blank.
        ''' </summary>
        Public Sub New(ByVal vendorName As String, ByVal vendorID As Long, ParamArray ByVal fields() As Object)
            ' Only the name, the ID and the fourth extra field are used. VendorNumber, the times,
            ' the response time and OrdersEmail stay at their defaults.
            Me.VendorName = vendorName
            Me.VendorID = vendorID
            ' fields(3) is the fourth extra argument. For example, New Vendor("X", 7, a, b, c, 1)
            ' sets LocalVendor to True through CBool. With three or fewer extra arguments,
            ' LocalVendor stays False. CBool throws on a value it cannot convert.
            If fields.Length > 3 Then LocalVendor = CBool(fields(3))
        End Sub

        ''' <summary>
        ''' Reads each column through TryGetValueFromReader with Nothing as the fallback. That
        ''' fallback is 0 for the IDs and the response time, False for LocalVendor and Nothing for
        ''' the strings.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            VendorID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "VendorID", Nothing)
            LocalVendor = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "LocalVendor", Nothing)
            VendorName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "VendorName", Nothing)
            VendorNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "VendorNumber", Nothing)
            OrderConfirmationProcessStartTime = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OrderConfirmationProcessStartTime", Nothing)
            OrderConfirmationProcessEndTime = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OrderConfirmationProcessEndTime", Nothing)
            OrderConfirmationProcessResponseTime = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "OrderConfirmationProcessResponseTime", Nothing)
            OrdersEmail = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OrdersEmail", Nothing)
        End Sub

    End Class

End Namespace
