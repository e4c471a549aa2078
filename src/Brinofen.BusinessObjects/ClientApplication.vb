Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ClientApplication

        Public Property ApplicationId As Long
        Public Property Created As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills both properties from the ApplicationId and Created columns of the current row, so
        ''' the caller must already have moved the record onto a row.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ApplicationId = ReadField(record, "ApplicationId")
            Created = ReadField(record, "Created")
        End Sub
    End Class

End Namespace
