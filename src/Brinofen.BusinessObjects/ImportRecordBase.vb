Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' What every import record shares: the field values read from the source by name, the record's
    ''' number and errors, and validation by the import's validator.
    ''' </summary>
    <Serializable()>
    Public MustInherit Class ImportRecordBase
        Implements IImportable, IValidatable

        Public Shared ReadOnly Empty As IDictionary = New Hashtable()

        Private ReadOnly _values As IDictionary

        Public Property RecordNumber As Integer Implements IImportable.RecordNumber
        Public Property RecordImported As Boolean Implements IImportable.RecordImported
        Public Property FieldCountCorrect As Boolean = True Implements IImportable.FieldCountCorrect
        <NonSerialized()> Private _externalValidator As IValidator
        Public Property ExternalValidator As IValidator Implements IImportable.ExternalValidator
            Get
                Return _externalValidator
            End Get
            Set(ByVal value As IValidator)
                _externalValidator = value
            End Set
        End Property
        Public Property ValidationErrors As New MxEventList Implements IImportable.ValidationErrors
        Public Property Translations As Dictionary(Of String, String) Implements IImportable.Translations

        Public Overridable ReadOnly Property RecordIdentifier As String Implements IImportable.RecordIdentifier
            Get
                Return "#" & RecordNumber.ToString()
            End Get
        End Property

        Protected Sub New(ByVal values As IDictionary)
            _values = values
        End Sub

        Public Overridable Function GetEntityID() As Long? Implements IImportable.GetEntityID
            Return Nothing
        End Function

        ''' <summary>A record read with the wrong number of fields, or one that fails its validator, is not valid.</summary>
        Public Overridable Function IsValid() As Boolean Implements IImportable.IsValid
            If Not FieldCountCorrect Then
                ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: the record does not have the expected number of fields", RecordNumber)))
                Return False
            End If
            Dim validated As Boolean = ExternalValidator Is Nothing OrElse ExternalValidator.Validate(Me)
            Return validated AndAlso Not ValidationErrors.Any(Function(e) e.Type = MxEvent.EventType.Error OrElse e.Type = MxEvent.EventType.Failure)
        End Function

        ''' <summary>The source value of a field as T; Nothing when absent or blank, and an error when it does not convert.</summary>
        Protected Function Field(Of T)(ByVal name As String) As T
            If _values Is Nothing OrElse Not _values.Contains(name) Then Return Nothing
            Dim value As Object = _values(name)
            If value Is Nothing OrElse IsDBNull(value) Then Return Nothing
            If TypeOf value Is T Then Return DirectCast(value, T)
            If TypeOf value Is String AndAlso String.IsNullOrWhiteSpace(CStr(value)) Then Return Nothing
            Dim target As Type = If(Nullable.GetUnderlyingType(GetType(T)), GetType(T))
            Try
                If target Is GetType(Boolean) AndAlso TypeOf value Is String Then
                    Return CType(CObj(CStr(value).Trim().ToUpperInvariant() = "TRUE" OrElse CStr(value).Trim().ToUpperInvariant() = "Y" OrElse CStr(value).Trim() = "1"), T)
                End If
                Return CType(Convert.ChangeType(value, target), T)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record: {0} '{1}' is not a valid {2}", name, value, target.Name)))
                Return Nothing
            End Try
        End Function

        ''' <summary>The nested records of a field (a complex element or item list), each as its own field values.</summary>
        Protected Function Records(ByVal name As String) As List(Of Dictionary(Of String, Object))
            If _values Is Nothing OrElse Not _values.Contains(name) Then Return New List(Of Dictionary(Of String, Object))
            Return If(TryCast(_values(name), List(Of Dictionary(Of String, Object))), New List(Of Dictionary(Of String, Object)))
        End Function

    End Class

End Namespace
