Imports System.Runtime.CompilerServices

Namespace Global.Brinofen.Common.ExtensionMethods

    Public Module EnumExtensions

        ''' <summary>Whether the enum member that holds this value is marked with attribute T.</summary>
        <Extension()>
        Public Function HasCustomAttribute(Of T As Attribute)(ByVal value As [Enum]) As Boolean
            Dim field = value.GetType().GetField(value.ToString())
            Return field IsNot Nothing AndAlso field.IsDefined(GetType(T), False)
        End Function

    End Module

End Namespace
