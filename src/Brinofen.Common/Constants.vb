Namespace Global.Brinofen.Common

    Public Class Constants
        Public Const ExceptionPolicyName As String = "Service Policy"
        ''' <summary>
        ''' A Char rather than a String, so it can go straight to String.Split or into a character
        ''' comparison.
        ''' </summary>
        Public Const PIPE_DELIMITER As Char = "|"c
        Public Const EMPTY As String = ""

        ''' <summary>Values of a SQL bit column.</summary>
        Public Class BitUtil
            ''' <summary>
            ''' Matches a SQL bit value of 0.
            ''' </summary>
            Public Const Off As Boolean = False
        End Class
    End Class

End Namespace
