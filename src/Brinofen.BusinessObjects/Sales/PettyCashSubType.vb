Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class PettyCashSubType

        Public Property PettyCashSubTypeID As Integer
        Public Property PettyCashTypeID As Integer
        Public Property PollPOSID As Long
        Public Property Code As String
        Public Property Description As String

        ''' <summary>
        ''' Leaves the IDs at 0 and the strings at Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current record and never calls Read, so the reader must already sit on a
        ''' row; the IDs here are Integer, unlike the Short IDs of the other type classes.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            PettyCashSubTypeID = ReadField(reader, "PettyCashSubTypeID")
            PettyCashTypeID = ReadField(reader, "PettyCashTypeID")
            PollPOSID = ReadField(reader, "PollPOSID")
            Code = ReadField(reader, "Code")
            Description = ReadField(reader, "Description")
        End Sub

    End Class

End Namespace
