Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a POS poll ID and an integer function type copied by column name from the reader's
    ''' current row; the reader constructor never calls Read, so the caller must position the reader
    ''' first.
    ''' </summary>
    Public Class POSCustomFunction

        Public Property PollPOSID As Long
        Public Property FunctionType As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            PollPOSID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PollPOSID", Nothing)
            FunctionType = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FunctionType", Nothing)
        End Sub

    End Class

End Namespace
