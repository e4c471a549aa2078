Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A fee charged to entities (see EntityFee, whose FeeTypeID holds a FeeTypeEnum value).
    ''' </summary>
    Public Class Fee

        ''' <summary>
        ''' How a fee is worked out: a percentage of the sales it applies to, or a set amount. The
        ''' numbers are inferred; the code only names the two types.
        ''' </summary>
        Public Enum FeeTypeEnum As Long
            Percentage = 1
            SetAmount = 2
        End Enum

    End Class

End Namespace
