Namespace Global.MMS.Utilities

    ''' <summary>The older name of RENVATEC.Utilities.DateRange.</summary>
    Public Class DateRange
        Inherits RENVATEC.Utilities.DateRange

        ''' <summary>
        ''' Hands start and end unchanged to the base constructor, so an instance behaves like the
        ''' base type with the same bounds.
        ''' </summary>
        Public Sub New(ByVal start As DateTime, ByVal [end] As DateTime)
            MyBase.New(start, [end])
        End Sub
    End Class

End Namespace
