Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Enum with two named values, 1 and 2; 0 has no name.
    ''' </summary>
    Public Enum ActivityCompletionStatusType
        Failure = 1
        SuccessForward = 2
    End Enum

End Namespace
