' Reads display data for enum members: translated or attribute-based descriptions, class names,
' ordering and grouping indexes, and name or value lists for data binding. A description lookup
' first asks the localisation service, keyed by the enum type name and the member name, and falls
' back to the EnumDescription attribute and then to a default text only when the translation comes
' back empty. Each attribute read finds the member field by its ToString name and takes the first
' matching custom attribute. GetEnumFromString uses the same description lookup in reverse when
' plain name parsing fails.
Imports System.Reflection
Imports Brinofen.Data
Imports MMS.Utilities
Imports Brinofen.Services.Interfaces

Public Class EnumUtilService

    ''' <summary>
    ''' Supplied through the constructor and used for every translated description lookup.
    ''' </summary>
    Private localisationService As ILocalisationService

    Public Sub New(ByVal localisationService As ILocalisationService)
        Me.localisationService = localisationService
    End Sub

    Public Function GetDescription(Of TEnum)(ByVal enumValue As TEnum) As String
        Return GetDescription(Of TEnum)(enumValue, Nothing)
    End Function

    Public Function GetDescription(Of TEnum)(ByVal enumValue As TEnum, ByVal culture As String) As String
        Return GetDescription(Of TEnum)(enumValue, False, enumValue.ToString(), culture)
    End Function

    ''' <summary>
    ''' Passing an empty default to the translation makes an empty result mean no translation was
    ''' found. For example, with no translation and an attribute Description of Nothing, the call
    ''' returns defaultDescription, which the shorter overloads set to the member name.
    ''' </summary>
    Public Function GetDescription(Of TEnum)(ByVal enumValue As TEnum, ByVal extended As Boolean, ByVal defaultDescription As String, ByVal culture As String) As String
        Dim descriptionTranslation As String = GetTranslatedDescription(Of TEnum)(enumValue, extended, String.Empty, culture)
        If descriptionTranslation <> String.Empty Then
            Return descriptionTranslation
        Else
            Return GetDescriptionFromAttribute(Of TEnum)(enumValue, extended, defaultDescription)
        End If
    End Function


    Public Function GetExtendedDescription(Of TEnum)(ByVal enumValue As TEnum) As String
        Return GetExtendedDescription(Of TEnum)(enumValue, Nothing)
    End Function


    ''' <summary>
    ''' Same path as GetDescription, but the translation key gets the ":1" suffix and the
    ''' attribute's ExtendedDescription is used instead of Description.
    ''' </summary>
    Public Function GetExtendedDescription(Of TEnum)(ByVal enumValue As TEnum, ByVal culture As String) As String
        Return GetDescription(Of TEnum)(enumValue, True, enumValue.ToString(), culture)
    End Function

    Public Function GetClassName(Of TEnum)(ByVal enumValue As TEnum) As String
        Return GetClassNameFromAttribute(Of TEnum)(enumValue)
    End Function

    Public Function GetOrderIndex(Of TEnum)(ByVal enumValue As TEnum) As Integer
        ' A value with no named field, such as a combined flags value or an undefined number,
        ' finds no field, so the method returns 0, the same result as a member without the
        ' attribute.
        Dim fieldInfo As FieldInfo = GetType(TEnum).GetField(enumValue.ToString())
        If Not fieldInfo Is Nothing Then
            Dim attributes() As Object = fieldInfo.GetCustomAttributes(GetType(EnumOrderIndex), True)
            If Not (attributes Is Nothing) AndAlso (attributes.Length > 0) Then
                Return (CType(attributes(0), EnumOrderIndex).OrderIndex)
            End If
        End If
        Return 0
    End Function

    Public Function GetGroupingIndex(Of TEnum)(ByVal enumValue As TEnum) As Integer
        Dim fieldInfo As FieldInfo = GetType(TEnum).GetField(enumValue.ToString())
        If Not fieldInfo Is Nothing Then
            Dim attributes() As Object = fieldInfo.GetCustomAttributes(GetType(EnumGroupingIndex), True)
            If Not (attributes Is Nothing) AndAlso (attributes.Length > 0) Then
                Return (CType(attributes(0), EnumGroupingIndex).GroupingIndex)
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns a dictionary containing an entry for each member in the enumerated type with the key representing the corresponding int value and the name (un-translated) used as the value
    ''' </summary>
    ''' <typeparam name="TEnum">The type of Enumerated type being converted to a dictionary</typeparam>
    ''' <returns>A dictionary of entries (int value, name)</returns>
    ''' <remarks>Use this method to load an enumerated type into a drop down for databind as a type-safe way of storing each value</remarks>
    Public Function GetEnumForBind(Of TEnum)() As Dictionary(Of Integer, String)
        ' GetNames and GetValues list members in the same order, sorted by underlying value, so
        ' index i in both arrays refers to the same member.
        Dim names() As String = [Enum].GetNames(GetType(TEnum))
        Dim values As Array = System.Enum.GetValues(GetType(TEnum))
        Dim collection As New Dictionary(Of Integer, String)
        For index As Integer = 0 To names.Length - 1
            ' Two names that share one underlying value give the same key, and Dictionary.Add
            ' throws ArgumentException on the second one. Convert.ToInt32 also throws for values
            ' outside the Int32 range.
            collection.Add(Convert.ToInt32(values.GetValue(index)), names(index))
        Next
        Return collection
    End Function


    Public Function GetEnumForBindTranslated(Of TEnum)(ByVal culture As String) As Dictionary(Of TEnum, String)
        Dim names() As String = [Enum].GetNames(GetType(TEnum))
        Dim values As New List(Of TEnum)
        ' Each member's description is looked up in the given culture, so one bind list costs one
        ' translation lookup per member.
        values.AddRange([Enum].GetValues(GetType(TEnum)))
        Dim collection As New Dictionary(Of TEnum, String)
        For index As Integer = 0 To names.Length - 1
            collection.Add(values(index), GetDescription(Of TEnum)(values(index), culture))
        Next
        Return collection
    End Function

    Public Function GetExtendedDescriptions(Of TEnum)() As List(Of String)

        Dim names() As String = [Enum].GetNames(GetType(TEnum))
        Dim values As New List(Of String)
        For Each item As String In names
            Dim enumType As TEnum = DirectCast(System.Enum.Parse(GetType(TEnum), item), TEnum)
            ' Every member must carry EnumDescription; for a member without it, desc is Nothing
            ' and reading ExtendedDescription throws NullReferenceException.
            Dim desc As EnumDescription = GetEnumDescriptionAttribute(Of TEnum)(enumType)
            values.Add(desc.ExtendedDescription)
        Next
        Return values
    End Function

    Public Function GetEnumFromString(Of TEnum)(ByVal enumValueName As String, Optional throwOnError As Boolean = True) As TEnum
        Dim enumType As Type = GetType(TEnum)
        Dim enumTypeValue As TEnum

        Dim isError As Boolean = False
        Dim exception As Exception = Nothing
        Try
            ' Parsing ignores case and also accepts numeric text, so "3" parses even when no
            ' member has the value 3.
            enumTypeValue = CType([Enum].Parse(enumType, enumValueName, True), TEnum)
        Catch ex As Exception
            exception = ex
            isError = True
        End Try

        If isError Then
            'Check for Row Descriptions
            Dim values As Array = [Enum].GetValues(enumType)
            Dim names() As String = [Enum].GetNames(enumType)
            For index As Integer = 0 To names.Length - 1
                ' If parsing fails, each member's description in the current culture (translated,
                ' then attribute, then name) is compared with the input ignoring case, and the
                ' first match wins.
                If GetDescription(CType(values.GetValue(index), TEnum)).Equals(enumValueName, StringComparison.CurrentCultureIgnoreCase) Then
                    Return CType(values.GetValue(index), TEnum)
                End If
            Next
        End If

        ' If no description matches, the original parse exception is rethrown; otherwise
        ' enumTypeValue is still its default, so the zero-valued TEnum is returned.
        If isError Then
            If throwOnError Then
                'Throw Original Core Exception
                Throw exception
            End If
        End If
        Return enumTypeValue
    End Function

    Public Function GetEnumDescriptionAttribute(Of TEnum)(ByVal enumValue As TEnum) As EnumDescription
        Dim fieldInfo As FieldInfo = GetType(TEnum).GetField(enumValue.ToString())
        If Not fieldInfo Is Nothing Then
            Dim attributes() As Object = fieldInfo.GetCustomAttributes(GetType(EnumDescription), True)
            If Not (attributes Is Nothing) AndAlso (attributes.Length > 0) Then
                Return CType(attributes(0), EnumDescription)
            End If
        End If
        ' Nothing means either the value has no named field or the field has no EnumDescription.
        Return Nothing
    End Function


#Region "Implementation methods"
    Private Function GetDescriptionFromAttribute(Of TEnum)(ByVal enumValue As TEnum, ByVal extended As Boolean, ByVal defaultDescription As String) As String
        Dim desc As EnumDescription = GetEnumDescriptionAttribute(Of TEnum)(enumValue)
        If desc Is Nothing Then
            Return defaultDescription
        Else
            If extended Then
                Return If(desc.ExtendedDescription, defaultDescription)
            Else
                Return If(desc.Description, defaultDescription)
            End If
        End If
    End Function

    Private Function GetTranslatedDescription(Of TEnum)(ByVal enumValue As TEnum, ByVal extended As Boolean, ByVal defaultDescription As String, ByVal culture As String) As String
        ' The key is the member name, with ":1" added for the extended text. For a member Open of
        ' an enum Status, the lookup group is "Status" and the key is "Open" or "Open:1".
        Dim translationKey As String = (enumValue).ToString()
        If extended = True Then
            translationKey &= ":1"
        End If
        ' With no culture given, the service picks the culture itself; otherwise the given culture
        ' is forced.
        If String.IsNullOrEmpty(culture) Then
            Return localisationService.DataDrivenTranslation(GetType(TEnum).Name, translationKey, defaultDescription)

        Else
            Return localisationService.DataDrivenTranslationForceCulture(GetType(TEnum).Name, translationKey, defaultDescription, culture)

        End If
    End Function

    Private Function GetClassNameFromAttribute(Of TEnum)(ByVal enumValue As TEnum) As String
        Dim className As EnumClassName = GetEnumClassNameAttribute(enumValue)
        If Not className Is Nothing Then
            Return className.ClassName
        Else
            ' An empty string, not Nothing, signals that the member has no EnumClassName
            ' attribute.
            Return String.Empty
        End If
    End Function

    Private Function GetEnumClassNameAttribute(Of TEnum)(ByVal enumValue As TEnum) As EnumClassName
        Dim fieldInfo As FieldInfo = GetType(TEnum).GetField(enumValue.ToString())
        If Not fieldInfo Is Nothing Then
            Dim attributes() As Object = fieldInfo.GetCustomAttributes(GetType(EnumClassName), True)
            If Not (attributes Is Nothing) AndAlso (attributes.Length > 0) Then
                Return CType(attributes(0), EnumClassName)
            End If
        End If
        Return Nothing
    End Function

#End Region

End Class
