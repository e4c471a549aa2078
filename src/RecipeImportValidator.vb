' Checks recipe import records before they are applied, making sure every unit pair a record needs
' has a valid unit-of-measure conversion. Validate chooses the pairs to check by record type and
' hands each to CheckCreateUOMConversion. When no valid conversion exists and the matching
' validation directive is set, that helper tries to create one from an existing conversion
' definition. Each failed pair adds an error event to the record's ValidationErrors and makes
' Validate return False, but checking continues so one pass reports every bad pair.
Option Strict Off

Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Core
Imports Brinofen.Common

Public Class RecipeImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' Import Validator Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

    End Sub


    ''' <summary>
    ''' Import Validator - Validates the data prior to posting in the shadow table
    ''' </summary>
    ''' <param name="target"></param>
    ''' <returns></returns>
    Overrides Function Validate(ByVal target As IValidatable) As Boolean

        Dim valid As Boolean = True


        ' The cast throws InvalidCastException for anything other than a RecipeImport.
        Dim recipeImportRecord As RecipeImport = CType(target, RecipeImport)

        ' The first argument to CheckCreateUOMConversion names the directive that may allow
        ' creating a missing conversion: "RecipeUOM" for BOM and recipe lines, "ItemCode" and
        ' "ClassCode" for linked records, which check the sales unit against the inventory unit.
        Select Case recipeImportRecord.RecordType

            Case RecipeImport.RecipeRecordType.BOM
                If recipeImportRecord.BOM IsNot Nothing Then
                    ' Every BOM line is checked rather than stopping at the first failure, so each
                    ' bad line gets its own error entry.
                    For Each imp As BOMItemImport In recipeImportRecord.BOM.BOMItems
                        If Not CheckCreateUOMConversion("RecipeUOM", imp.RecipeUOM, imp.InventoryUnit) Then
                            valid = False
                            recipeImportRecord.ValidationErrors.Add(New Brinofen.BusinessObjects.MxEvent(Brinofen.BusinessObjects.MxEvent.EventType.[Error], String.Format("Import Record #{0} : ItemCode '{1}', Invalid Unit of Measure Conversion between RecipeUOM '{2}' and InventoryUnit '{3}'", recipeImportRecord.RecordNumber, imp.ItemCode, imp.RecipeUOM, imp.InventoryUnit)))
                        End If
                    Next
                End If

            Case RecipeImport.RecipeRecordType.SalesItemLinkedItem
                If recipeImportRecord.StandardLinkedItem IsNot Nothing Then
                    If Not CheckCreateUOMConversion("ItemCode", recipeImportRecord.StandardLinkedItem.SalesUnit, recipeImportRecord.StandardLinkedItem.InventoryUnit) Then
                        valid = False
                        recipeImportRecord.ValidationErrors.Add(New Brinofen.BusinessObjects.MxEvent(Brinofen.BusinessObjects.MxEvent.EventType.[Error], String.Format("Import Record #{0} : ItemCode '{1}', Invalid Unit of Measure Conversion between SalesUnit '{2}' and InventoryUnit '{3}'", recipeImportRecord.RecordNumber, recipeImportRecord.StandardLinkedItem.ItemCode, recipeImportRecord.StandardLinkedItem.SalesUnit, recipeImportRecord.StandardLinkedItem.InventoryUnit)))
                    End If
                End If
            Case RecipeImport.RecipeRecordType.SalesItemLinkedClass
                If recipeImportRecord.StandardLinkedClass IsNot Nothing Then
                    If Not CheckCreateUOMConversion("ClassCode", recipeImportRecord.StandardLinkedClass.SalesUnit, recipeImportRecord.StandardLinkedClass.InventoryUnit) Then
                        valid = False
                        recipeImportRecord.ValidationErrors.Add(New Brinofen.BusinessObjects.MxEvent(Brinofen.BusinessObjects.MxEvent.EventType.[Error], String.Format("Import Record #{0} : ClassCode '{1}', Invalid Unit of Measure Conversion between SalesUnit '{2}' and InventoryUnit '{3}'", recipeImportRecord.RecordNumber, recipeImportRecord.StandardLinkedClass.ClassCode, recipeImportRecord.StandardLinkedClass.SalesUnit, recipeImportRecord.StandardLinkedClass.InventoryUnit)))
                    End If
                End If
            Case RecipeImport.RecipeRecordType.Combo
                If recipeImportRecord.Combo IsNot Nothing Then
                    For Each imp As ComboItemImport In recipeImportRecord.Combo.ComboItems
                    Next
                End If
            Case RecipeImport.RecipeRecordType.SalesItem
                If recipeImportRecord.SalesItemRecipe IsNot Nothing Then
                    ' Item lines and class lines are checked in separate loops so each error
                    ' message names an ItemCode or a ClassCode respectively.
                    For Each imp As RecipeItemImport In recipeImportRecord.SalesItemRecipe.RecipeItems
                        If Not CheckCreateUOMConversion("RecipeUOM", imp.RecipeUOM, imp.InventoryUnit) Then
                            valid = False
                            recipeImportRecord.ValidationErrors.Add(New Brinofen.BusinessObjects.MxEvent(Brinofen.BusinessObjects.MxEvent.EventType.[Error], String.Format("Import Record #{0} : ItemCode '{1}', Invalid Unit of Measure Conversion between RecipeUOM '{2}' and InventoryUnit '{3}'", recipeImportRecord.RecordNumber, imp.ItemCode, imp.RecipeUOM, imp.InventoryUnit)))
                        End If
                    Next

                    For Each imp As RecipeClassImport In recipeImportRecord.SalesItemRecipe.RecipeClasses
                        If Not CheckCreateUOMConversion("RecipeUOM", imp.RecipeUOM, imp.InventoryUnit) Then
                            valid = False
                            recipeImportRecord.ValidationErrors.Add(New Brinofen.BusinessObjects.MxEvent(Brinofen.BusinessObjects.MxEvent.EventType.[Error], String.Format("Import Record #{0} : ClassCode '{1}', Invalid Unit of Measure Conversion between RecipeUOM '{2}' and InventoryUnit '{3}'", recipeImportRecord.RecordNumber, imp.ClassCode, imp.RecipeUOM, imp.InventoryUnit)))
                        End If
                    Next
                End If

        End Select

        recipeImportRecord = Nothing
        ' Stays True when the record type matches no case or the section for its type is Nothing,
        ' since nothing was checked.
        Return valid
    End Function

    ''' <summary>
    ''' Validates the Unit of Measure Conversion names.
    ''' Returns true if the Unit of Measure Conversion Exists.
    ''' </summary>
    ''' <param name="directiveName"></param>
    ''' <param name="unitFrom"></param>
    ''' <param name="unitTo"></param>
    ''' <returns></returns>
    ''' <remarks>Aded for 9117</remarks>
    Function CheckCreateUOMConversion(ByVal directiveName As String, ByVal unitFrom As String, ByVal unitTo As String) As Boolean
        ' Starts False and turns True only for an already valid conversion or a successful insert.
        Dim result As Boolean = False
        ' An already valid conversion passes at once and nothing is written.
        If UnitService.CheckConversionValid(unitFrom, unitTo) Then
            result = True
        Else
            Dim code As String = Nothing
            ' ValidationDirective comes from the base validator; with no entry for directiveName,
            ' or an empty directive, the pair simply fails.
            If ValidationDirective.Contains(directiveName) Then
                code = ValidationDirective.Item(directiveName).Directive
            End If
            If Not String.IsNullOrEmpty(code) Then
                ' Looks up a conversion definition for the pair; only when one is found are its
                ' units and rate inserted, and the pair passes only if InsertUnit returns a value
                ' greater than zero.
                Dim u As UOMConversion = UnitService.ListByFromUnitAndToUnit(unitFrom, unitTo, Nothing)
                ' Create it because we can.
                If u IsNot Nothing Then
                    If UnitService.InsertUnit(u.sFromUnit_cd, u.sToUnit_cd, u.fConversionRate) > 0 Then
                        result = True
                    End If
                End If
            End If
        End If
        Return result
    End Function

End Class
