Namespace Global.RENVATEC.Utilities

    ''' <summary>The same attributes and reader under this namespace; the readers of MMS.Utilities find these too.</summary>
    Public Class EnumDescription
        Inherits MMS.Utilities.EnumDescription

        Public Sub New(ByVal description As String, Optional ByVal extendedDescription As String = Nothing)
            MyBase.New(description, extendedDescription)
        End Sub
    End Class

    Public Class EnumClassName
        Inherits MMS.Utilities.EnumClassName

        Public Sub New(ByVal className As String)
            MyBase.New(className)
        End Sub
    End Class

    Public Class EnumUtils(Of TEnum)
        Inherits MMS.Utilities.EnumUtils(Of TEnum)
    End Class

End Namespace
