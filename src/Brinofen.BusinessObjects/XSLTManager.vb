Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Marked Serializable; every property is a String, Long, Integer or Boolean, so no other type
    ''' has to support serialization.
    ''' </summary>
    <Serializable()>
    Public Class XSLTManager

        Public Property XSLTManagerID As Long
        Public Property Name As String
        Public Property FileName As String
        Public Property StoredProcedure As String
        Public Property ServiceMethod As String
        Public Property LimitPerFile As Integer
        Public Property CheckExportStatus As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current reader row by column name; a Nothing default gives XSLTManagerID 0,
        ''' LimitPerFile 0 and CheckExportStatus False, and leaves the four string properties
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            XSLTManagerID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "XSLTManagerID", Nothing)
            Name = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Name", Nothing)
            FileName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FileName", Nothing)
            StoredProcedure = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StoredProcedure", Nothing)
            ServiceMethod = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ServiceMethod", Nothing)
            LimitPerFile = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "LimitPerFile", Nothing)
            CheckExportStatus = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "CheckExportStatus", Nothing)
        End Sub

    End Class

End Namespace
