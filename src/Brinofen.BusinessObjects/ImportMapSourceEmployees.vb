Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One row of the employee mapping: a source system's employee code and the user ID it maps to,
    ''' under one ImportMapSourceID and ImportEntityID.
    ''' </summary>
    Public Class ImportMapSourceEmployees

        Public Property ImportMapSourceID As Long
        Public Property ImportEntityID As Long
        Public Property SourceEmployeeCode As String
        Public Property UserID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the row the reader is already on, so the caller must call reader.Read first,
        ''' as ImportMapSourceEmployeesList does.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ImportMapSourceID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ImportMapSourceID", Nothing)
            ImportEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ImportEntityID", Nothing)
            ' ImportMapSourceEmployeesList.GetUserIDByEmployeeCode compares this code
            ' case-insensitively against incoming codes.
            SourceEmployeeCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SourceEmployeeCode", Nothing)
            UserID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "UserID", Nothing)
        End Sub

    End Class

End Namespace
