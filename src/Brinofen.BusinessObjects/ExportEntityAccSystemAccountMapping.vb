Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One account mapping of an export entity in an accounting system, with a name, a number and
    ''' three more key strings.
    ''' </summary>
    Public Class ExportEntityAccSystemAccountMapping

        Public Property ExportEntityID As Long
        Public Property AccSystemID As Long
        Public Property AccountMappingID As Long
        Public Property AccountName As String
        Public Property AccountNumber As String
        ''' <summary>
        ''' AccountKey3, AccountKey4 and AccountKey5 are plain strings taken as given; nothing in
        ''' this class checks or combines them.
        ''' </summary>
        Public Property AccountKey3 As String
        Public Property AccountKey4 As String
        Public Property AccountKey5 As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads eight columns with the same names from the current row: three IDs as Long and five
        ''' text fields as String.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ExportEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ExportEntityID", Nothing)
            AccSystemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AccSystemID", Nothing)
            AccountMappingID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AccountMappingID", Nothing)
            AccountName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountName", Nothing)
            AccountNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountNumber", Nothing)
            AccountKey3 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountKey3", Nothing)
            AccountKey4 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountKey4", Nothing)
            AccountKey5 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccountKey5", Nothing)
        End Sub

    End Class

End Namespace
