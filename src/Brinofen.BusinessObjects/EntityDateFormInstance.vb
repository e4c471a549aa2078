Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A store's filled-in copy of a form for one date, at the form's version.</summary>
    Public Class EntityDateFormInstance

        Public Property EntityDateFormInstanceID As Long
        Public Property EntityID As Long
        ''' <summary>
        ''' The brackets escape the Date keyword so it can be used as a property name.
        ''' </summary>
        Public Property [Date] As DateTime
        Public Property FormID As Integer
        ''' <summary>
        ''' FormID and Version are Integers; this class does not compare versions.
        ''' </summary>
        Public Property Version As Integer
        Public Property Contents As String
        Public Property Name As String
        Public Property ZoomFactor As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Takes every field in order, using formDate for Date because that name is a keyword.
        ''' </summary>
        Public Sub New(ByVal entityDateFormInstanceID As Long, ByVal entityID As Long, ByVal formDate As DateTime, ByVal formID As Integer, ByVal version As Integer, ByVal contents As String, ByVal name As String, ByVal zoomFactor As Decimal)
            ' VB names are case-insensitive, so each parameter hides its property; Me. makes these
            ' lines assign the properties instead of assigning the parameters to themselves.
            Me.EntityDateFormInstanceID = entityDateFormInstanceID
            Me.EntityID = entityID
            Me.[Date] = formDate
            Me.FormID = formID
            Me.Version = version
            Me.Contents = contents
            Me.Name = name
            Me.ZoomFactor = zoomFactor
        End Sub

        ''' <summary>
        ''' Reads the eight columns from the current row; the caller must have called Read first.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityDateFormInstanceID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityDateFormInstanceID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            [Date] = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "Date", Nothing)
            FormID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FormID", Nothing)
            Version = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Version", Nothing)
            Contents = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Contents", Nothing)
            Name = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Name", Nothing)
            ' ZoomFactor is a Decimal read as is; nothing here bounds it.
            ZoomFactor = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ZoomFactor", Nothing)
        End Sub

    End Class

End Namespace
