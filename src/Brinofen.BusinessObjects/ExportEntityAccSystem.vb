Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Links an export entity to an accounting system and keeps the system's name in AccSystem next
    ''' to its ID.
    ''' </summary>
    Public Class ExportEntityAccSystem

        Public Property AccSystem As String
        Public Property ExportEntityID As Long
        Public Property AccSystemID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads three columns from the reader's current row; ExportEntityAccSystemList calls it
        ''' once for each row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            AccSystem = MxDataUtility.TryGetValueFromReader(Of String)(reader, "AccSystem", Nothing)
            ExportEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ExportEntityID", Nothing)
            AccSystemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AccSystemID", Nothing)
        End Sub

    End Class

End Namespace
