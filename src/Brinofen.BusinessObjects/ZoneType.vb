Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A zone type's name and id, the same two columns that Zone also reads.
    ''' </summary>
    Public Class ZoneType

        Public Property ZoneType As String
        Public Property ZoneTypeId As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row; ZoneTypeList calls Read before each construction.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ZoneType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ZoneType", Nothing)
            ZoneTypeId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ZoneTypeId", Nothing)
        End Sub

    End Class

End Namespace
