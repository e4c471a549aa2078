Imports Brinofen.BusinessObjects
Imports Brinofen.Services

Public Class ImportValidatorTests

    ''' <summary>
    ''' The same directive value is tried with and without braces, since the two sources deliver it
    ''' differently; both forms must set the flag.
    ''' </summary>
    <Fact>
    Public Sub StatusColumnDirectiveMarksTheEntitySalesItemUpdate()
        ' A delimited header "Status{UpdateEntitySalesItem}" keeps the braces, an XML attribute drops them.
        For Each given As String In {"{UpdateEntitySalesItem}", "UpdateEntitySalesItem"}
            ' A new validator and record are made on each pass, so the directive added in the
            ' braced pass is gone in the bare one and each form has to set the flag by itself.
            Dim validator As New SalesItemMasterImportValidator
            validator.ValidationDirective.Add(New ValidationDirective("Status", given, Nothing))
            Dim record As New SalesItemMasterImport(New Hashtable)
            Assert.True(validator.Validate(record))
            Assert.True(record.UpdateEntitySalesItemStatus)
        Next
        ' With no directive the flag stays False, so the True results above come from the
        ' directive and not from a default.
        Dim plain As New SalesItemMasterImport(New Hashtable)
        Assert.True(New SalesItemMasterImportValidator().Validate(plain))
        Assert.False(plain.UpdateEntitySalesItemStatus)
    End Sub

End Class
