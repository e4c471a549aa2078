Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ContactType

        Public Property ContactTypeID As Integer
        Public Property Description As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' ContactTypeID is an Integer here, while Contact holds its ContactTypeID as a Long. Both
        ''' values are read from the current row by column name.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            ContactTypeID = ReadField(record, "ContactTypeID")
            Description = ReadField(record, "Description")
        End Sub

    End Class

End Namespace
