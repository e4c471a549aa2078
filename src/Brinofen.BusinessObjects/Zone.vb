Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Plain data holder for one zone row; it is filled through its setters, through the five-value
    ''' constructor, or from the current row of a data reader.
    ''' </summary>
    Public Class Zone

        Public Property ZoneId As Integer
        Public Property Zone As String
        Public Property ZoneType As String
        Public Property ZoneTypeId As Long
        Public Property Description As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal zoneId As Integer, ByVal zone As String, ByVal zoneType As String, ByVal zoneTypeId As Long, ByVal description As String)
            ' Me. is needed on each of these assignments because VB names are case-insensitive, so
            ' each parameter hides the property of the same name; without Me. the parameter would
            ' be assigned to itself and the property would stay unset.
            Me.ZoneId = zoneId
            Me.Zone = zone
            Me.ZoneType = zoneType
            Me.ZoneTypeId = zoneTypeId
            Me.Description = description
        End Sub

        ''' <summary>
        ''' Reads the reader's current row, so Read must already have been called, as ZoneList's
        ''' constructor does.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ZoneId = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ZoneId", Nothing)
            Zone = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Zone", Nothing)
            ZoneType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ZoneType", Nothing)
            ZoneTypeId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ZoneTypeId", Nothing)
            Description = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Description", Nothing)
        End Sub

    End Class

End Namespace
