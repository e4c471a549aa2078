Namespace Global.Brinofen.BusinessObjects.DataValidation

    ''' <summary>
    ''' What a data validation checked: a whole business day or one cashier's figures. Stored as an
    ''' Integer in the ValidationType column; the numbers are inferred, the code gives none.
    ''' </summary>
    Public Enum DataValidationType As Integer
        Day = 1
        Cashier = 2
    End Enum

End Namespace
