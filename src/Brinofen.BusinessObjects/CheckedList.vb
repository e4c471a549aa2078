Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A checklist definition row. It can be filled by setting properties or from a record already
    ''' positioned on a row.
    ''' </summary>
    <Serializable()>
    Public Class CheckedList

        Public Property Active As Boolean
        Public Property CheckedListID As Long
        Public Property Description As String
        Public Property ReportLinkName As String
        Public Property Title As String
        Public Property ActionDate As Date

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads six columns by name from the current record and never advances it. ActionDate is a
        ''' Date, so that column's value must convert to one.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            Active = ReadField(record, "Active")
            CheckedListID = ReadField(record, "CheckedListID")
            Description = ReadField(record, "Description")
            ReportLinkName = ReadField(record, "ReportLinkName")
            Title = ReadField(record, "Title")
            ActionDate = ReadField(record, "ActionDate")
        End Sub
    End Class

End Namespace
