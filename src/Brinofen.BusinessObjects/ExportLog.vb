Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A log row's id, user id, FullName and status, each read by column name through the ReadField
    ''' helper.
    ''' </summary>
    Public Class ExportLog

        Public Property ExportLogID As Integer
        Public Property UserID As Long
        Public Property FullName As String
        Public Property Status As Byte

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ExportLogID = ReadField(reader, "ExportLogID")
            UserID = ReadField(reader, "UserID")
            FullName = ReadField(reader, "FullName")
            ' Status is a Byte, so only values from 0 to 255 fit in it.
            Status = ReadField(reader, "Status")
        End Sub

    End Class

End Namespace
