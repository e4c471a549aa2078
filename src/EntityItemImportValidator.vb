' Validates an entity-item import record by checking that each of its five unit fields converts to
' the record's inventory unit. It adds one error per failing unit and returns False if any fails.
' When a conversion is missing, CheckCreateUOMConversion can create it if a validation directive
' named after that unit field is configured. Validation can therefore write conversions as a side
' effect.
Imports Brinofen.BusinessObjects

Public Class EntityItemImportValidator
    Inherits ValidatorBase

#Region "Methods"
    Public Overrides Function Validate(ByVal target As BusinessObjects.IValidatable) As Boolean
        Dim valid As Boolean = True
        Dim entityItemImport As EntityItemImport = CType(target, EntityItemImport)

        ' All five checks run even after a failure, so every missing conversion is reported in one
        ' pass.
        If Not CheckCreateUOMConversion("StockTakeOuter", entityItemImport.StockTakeOuter, entityItemImport.InventoryUnit) Then
            valid = False
            entityItemImport.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, $"Import Record <{entityItemImport.RecordIdentifier}>: StockTakeOuter '{entityItemImport.StockTakeOuter}' conversion to inventory unit '{entityItemImport.InventoryUnit}' does not exist"))
        End If

        If Not CheckCreateUOMConversion("StockTakeInner", entityItemImport.StockTakeInner, entityItemImport.InventoryUnit) Then
            valid = False
            entityItemImport.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, $"Import Record <{entityItemImport.RecordIdentifier}>: StockTakeInner '{entityItemImport.StockTakeInner}' conversion to inventory unit '{entityItemImport.InventoryUnit}' does not exist"))
        End If

        If Not CheckCreateUOMConversion("StockTakeUnit4", entityItemImport.StockTakeUnit4, entityItemImport.InventoryUnit) Then
            valid = False
            entityItemImport.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, $"Import Record <{entityItemImport.RecordIdentifier}>: StockTakeUnit4 '{entityItemImport.StockTakeUnit4}' conversion to inventory unit '{entityItemImport.InventoryUnit}' does not exist"))
        End If

        If Not CheckCreateUOMConversion("ReportingUnit", entityItemImport.ReportingUnit, entityItemImport.InventoryUnit) Then
            valid = False
            entityItemImport.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, $"Import Record <{entityItemImport.RecordIdentifier}>: ReportingUnit '{entityItemImport.ReportingUnit}' conversion to inventory unit '{entityItemImport.InventoryUnit}'does not exist"))
        End If

        If Not CheckCreateUOMConversion("ReceiveUnit", entityItemImport.ReceiveUnit, entityItemImport.InventoryUnit) Then
            valid = False
            entityItemImport.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, $"Import Record <{entityItemImport.RecordIdentifier}>: ReceiveUnit '{entityItemImport.ReceiveUnit}' conversion to inventory unit '{entityItemImport.InventoryUnit}'does not exist"))
        End If

        Return valid
    End Function

    ''' <summary>
    ''' Returns True at once when the conversion exists. Otherwise it needs a non-empty directive
    ''' named directiveName; only the directive being non-empty is tested, not its text. It then
    ''' looks up a from/to conversion and inserts it, and succeeds only when InsertUnit returns a
    ''' positive result. For example, an empty directive, a failed lookup or an insert returning 0
    ''' all give False.
    ''' </summary>
    Public Function CheckCreateUOMConversion(ByVal directiveName As String,
                                             ByVal unitFrom As String,
                                             ByVal unitTo As String) As Boolean
        Dim valid As Boolean = False

        If UnitService.CheckConversionValid(unitFrom, unitTo) Then
            valid = True
        Else
            Dim defaultStatusString As String = Nothing

            If Me.ValidationDirective.Contains(directiveName) Then
                defaultStatusString = ValidationDirective.Item(directiveName).Directive
            End If

            If Not String.IsNullOrEmpty(defaultStatusString) Then
                Dim newConversion As UOMConversion = UnitService.ListByFromUnitAndToUnit(unitFrom, unitTo, Nothing)
                If newConversion IsNot Nothing Then
                    If UnitService.InsertUnit(newConversion.sFromUnit_cd, newConversion.sToUnit_cd, newConversion.fConversionRate) > 0 Then
                        valid = True
                    End If
                End If
            End If
        End If

        Return valid
    End Function
#End Region

End Class
