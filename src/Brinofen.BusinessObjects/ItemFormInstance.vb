Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An item's filled-in copy of a form, at the form's version.</summary>
    Public Class ItemFormInstance

        Public Property ItemFormInstanceID As Long
        Public Property ItemID As Long
        Public Property FormID As Integer
        Public Property Version As Integer
        ''' <summary>
        ''' The filled-in form content is kept as one string; this class does not parse it.
        ''' </summary>
        Public Property Contents As String
        Public Property Name As String
        Public Property ZoomFactor As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' VB names are case-insensitive, so each parameter hides the property of the same name.
        ''' Me. is what makes each line assign to the property instead of to the parameter.
        ''' </summary>
        Public Sub New(ByVal itemFormInstanceID As Long, ByVal itemID As Long, ByVal formID As Integer, ByVal version As Integer, ByVal contents As String, ByVal name As String, ByVal zoomFactor As Decimal)
            Me.ItemFormInstanceID = itemFormInstanceID
            Me.ItemID = itemID
            Me.FormID = formID
            Me.Version = version
            Me.Contents = contents
            Me.Name = name
            Me.ZoomFactor = zoomFactor
        End Sub

        ''' <summary>
        ''' Reads only the reader's current row; ItemFormInstance lists or callers must call Read
        ''' first. The seven columns are matched by name.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ItemFormInstanceID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemFormInstanceID", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            FormID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FormID", Nothing)
            Version = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Version", Nothing)
            Contents = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Contents", Nothing)
            Name = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Name", Nothing)
            ZoomFactor = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ZoomFactor", Nothing)
        End Sub

    End Class

End Namespace
