Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a session command's type, text and status, read through MxDataUtility from the
    ''' same-named columns of a reader's current row.
    ''' </summary>
    Public Class SessionCommand

        Public Property CommandType As String
        Public Property CommandText As String
        Public Property Status As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            CommandType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "CommandType", Nothing)
            CommandText = MxDataUtility.TryGetValueFromReader(Of String)(reader, "CommandText", Nothing)
            ' Status is a plain Integer code, with no enum for it here.
            Status = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Status", Nothing)
        End Sub

    End Class

End Namespace
