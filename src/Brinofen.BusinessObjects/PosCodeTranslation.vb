Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a translation row's ids (its own, PollPOSID and POSCodeID) alongside type strings,
    ''' SystemCode, an integer ServiceTypeId and a description.
    ''' </summary>
    Public Class PosCodeTranslation

        Public Property PosCodeTranslationID As Long
        Public Property PollPOSID As Long
        Public Property POSCodeID As Long
        Public Property TranslationType As String
        Public Property PosRecordType As String
        Public Property SystemCode As String
        Public Property ServiceTypeId As Integer
        Public Property Description As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row through ReadField, converting each result to Long, String or
        ''' Integer on assignment. The ids must come back convertible to Long, and ServiceTypeId to
        ''' Integer.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            PosCodeTranslationID = ReadField(reader, "PosCodeTranslationID")
            PollPOSID = ReadField(reader, "PollPOSID")
            POSCodeID = ReadField(reader, "POSCodeID")
            TranslationType = ReadField(reader, "TranslationType")
            PosRecordType = ReadField(reader, "PosRecordType")
            SystemCode = ReadField(reader, "SystemCode")
            ServiceTypeId = ReadField(reader, "ServiceTypeId")
            Description = ReadField(reader, "Description")
        End Sub

    End Class

End Namespace
