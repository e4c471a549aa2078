Namespace Global.Brinofen.BusinessObjects

    Public Class VendorDistributionMethod

        ''' <summary>
        ''' One way of sending to a vendor: the address, login, file name and port, plus the EDI
        ''' settings.
        ''' </summary>
        Public Property VendorDistributionMethodID As Long
        Public Property VendorID As Long
        Public Property VendorDistributionType As Integer
        Public Property Address As String
        Public Property LoginUsername As String
        Public Property LoginPassword As String
        Public Property FileName As String
        Public Property Port As Integer
        Public Property Active As Boolean
        Public Property EdiMapping As Short
        ''' <summary>
        ''' A Byte, so the item type code ranges from 0 to 255, and a larger stored value overflows
        ''' on assignment.
        ''' </summary>
        Public Property EdiItemTypeCode As Byte
        Public Property EdiAcknowledgementRequired As Boolean
        Public Property EdiIncludePRI As Boolean
        Public Property EdiMessageReferenceNo As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current row and never calls Read. That lets VendorDistributionFormat
        ''' build a method from the row it is already on.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            VendorDistributionMethodID = ReadField(reader, "VendorDistributionMethodID")
            VendorID = ReadField(reader, "VendorID")
            VendorDistributionType = ReadField(reader, "VendorDistributionType")
            Address = ReadField(reader, "Address")
            LoginUsername = ReadField(reader, "LoginUsername")
            LoginPassword = ReadField(reader, "LoginPassword")
            FileName = ReadField(reader, "FileName")
            Port = ReadField(reader, "Port")
            Active = ReadField(reader, "Active")
            EdiMapping = ReadField(reader, "EdiMapping")
            EdiItemTypeCode = ReadField(reader, "EdiItemTypeCode")
            EdiAcknowledgementRequired = ReadField(reader, "EdiAcknowledgementRequired")
            EdiIncludePRI = ReadField(reader, "EdiIncludePRI")
            EdiMessageReferenceNo = ReadField(reader, "EdiMessageReferenceNo")
        End Sub

    End Class

End Namespace
