Imports Brinofen.BusinessObjects

Public Class QUAREBEXCustomerImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' Accepts every customer record and adds no errors, because no field is checked here.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As BusinessObjects.IValidatable) As Boolean
        ''Decide whether the relationship in this object is valid and collect all failures
        ''Return an array of strings, so that a complete list of errors is returned 
        ''at once and not just the first error.
        Dim blnIsValid As Boolean = True

        Return blnIsValid
    End Function

End Class
