Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One audit detail line from a vendor pricing import, read by column name from the reader's
    ''' current row.
    ''' </summary>
    Public Class VendorPricingImportDetails

        Public Property AuditDataImportID As Long
        Public Property AuditID As Long
        Public Property RecordNumber As Integer
        Public Property AuditDetails As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            AuditDataImportID = ReadField(reader, "AuditDataImportID")
            AuditID = ReadField(reader, "AuditID")
            RecordNumber = ReadField(reader, "RecordNumber")
            AuditDetails = ReadField(reader, "AuditDetails")
        End Sub

    End Class

    ''' <summary>
    ''' Wraps the detail rows of a reader. Each successful Read adds one line, in the order the
    ''' query returns them, and the loop stops at the end of the current result set without closing
    ''' the reader.
    ''' </summary>
    Public Class VendorPricingImportDetailsList
        Inherits List(Of VendorPricingImportDetails)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New VendorPricingImportDetails(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
