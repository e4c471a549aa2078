Namespace Global.Brinofen.BusinessObjects.DataValidation

    ''' <summary>A validation detail whose code has no amount lookup, so its status is "validation not defined".</summary>
    Public Class ValidateDetailUnhandledTypeException
        Inherits Exception

        Public Sub New(ByVal code As String)
            MyBase.New(String.Format("No validation is defined for detail type '{0}'.", code))
        End Sub

    End Class

End Namespace
