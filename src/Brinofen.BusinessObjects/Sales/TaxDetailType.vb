Namespace Global.Brinofen.BusinessObjects.Sales

    ''' <summary>
    ''' Unlike the other type classes here it has no PollPOSID, only an ID, a code and a
    ''' description.
    ''' </summary>
    Public Class TaxDetailType

        Public Property TaxDetailTypeID As Short
        Public Property Code As String
        Public Property Description As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current record; the reader must already be positioned.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TaxDetailTypeID = ReadField(reader, "TaxDetailTypeID")
            Code = ReadField(reader, "Code")
            Description = ReadField(reader, "Description")
        End Sub

    End Class

End Namespace
