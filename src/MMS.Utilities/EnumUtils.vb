Imports System.Reflection

Namespace Global.MMS.Utilities

    ''' <summary>Reads the EnumDescription and EnumClassName attributes of a member of TEnum.</summary>
    Public Class EnumUtils(Of TEnum)

        Private Shared Function GetAttribute(Of TAttribute As Attribute)(ByVal enumValue As TEnum) As TAttribute
            ' Finds the declared field by the value's name; a value that is no single member, such
            ' as an undefined number or combined flags, has no such field.
            Dim field As FieldInfo = GetType(TEnum).GetField(enumValue.ToString())
            If field Is Nothing Then Return Nothing
            ' Looks at inherited attributes too; with no attribute the cast of Nothing yields
            ' Nothing.
            Return CType(Attribute.GetCustomAttribute(field, GetType(TAttribute), True), TAttribute)
        End Function

        ''' <summary>The member's description, or its name when it has none.</summary>
        Public Shared Function GetDescription(ByVal enumValue As TEnum) As String
            Dim desc As EnumDescription = GetAttribute(Of EnumDescription)(enumValue)
            Return If(desc?.Description, enumValue.ToString())
        End Function

        ''' <summary>
        ''' Falls back to the member name when the attribute or only its extended text is missing:
        ''' EnumDescription("Open") alone makes this return the member name, not "Open".
        ''' </summary>
        Public Shared Function GetExtendedDescription(ByVal enumValue As TEnum) As String
            Dim desc As EnumDescription = GetAttribute(Of EnumDescription)(enumValue)
            Return If(desc?.ExtendedDescription, enumValue.ToString())
        End Function

        Public Shared Function GetClassName(ByVal enumValue As TEnum) As String
            ' Gives String.Empty, not the member name, when there is no EnumClassName.
            Return If(GetAttribute(Of EnumClassName)(enumValue)?.ClassName, String.Empty)
        End Function

        ''' <summary>The member named (case-insensitively) or described by text; with no match, throws or gives the default.</summary>
        Public Shared Function GetEnumFromString(ByVal text As String, Optional ByVal throwOnError As Boolean = True) As TEnum
            ' Tries members in GetValues order and returns the first match, comparing names
            ' ordinally and descriptions by current culture, both ignoring case; a non-enum TEnum
            ' throws here.
            For Each value As TEnum In [Enum].GetValues(GetType(TEnum))
                If String.Equals(value.ToString(), text, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(GetDescription(value), text, StringComparison.CurrentCultureIgnoreCase) Then Return value
            Next
            ' Enum.Parse also accepts numeric text, so "5" gives the value 5 even if no member has
            ' it; unknown names throw ArgumentException, and Nothing throws ArgumentNullException.
            If throwOnError Then Return CType([Enum].Parse(GetType(TEnum), text, True), TEnum)
            ' Gives the default of TEnum, the value 0.
            Return Nothing
        End Function

    End Class

End Namespace
