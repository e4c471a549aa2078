Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' The plain constructor leaves every property at its type default, so dates start at
    ''' DateTime.MinValue.
    ''' </summary>
    <Serializable()>
    Public Class BlanketOrder

        Public Property Amount As Decimal
        Public Property BlanketOrderID As Long
        Public Property EndDate As DateTime
        Public Property EntityID As Long
        Public Property ExternalNo As String
        Public Property StartDate As DateTime
        Public Property VendorID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads each property from the same-named column of the record through ReadField, so the
        ''' record must already be positioned on a row.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            Amount = ReadField(record, "Amount")
            BlanketOrderID = ReadField(record, "BlanketOrderID")
            EndDate = ReadField(record, "EndDate")
            EntityID = ReadField(record, "EntityID")
            ExternalNo = ReadField(record, "ExternalNo")
            StartDate = ReadField(record, "StartDate")
            VendorID = ReadField(record, "VendorID")
        End Sub
    End Class

End Namespace
