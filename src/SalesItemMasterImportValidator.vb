' Checks one sales item master import record before it is imported. It records on the record
' whether the Status field carries the entity-update directive, which the import provider reads,
' and it fails records that name an unknown cost classification.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AccountsReceivable
Imports Brinofen.Common
Imports Brinofen.Extensions
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces


Public Class SalesItemMasterImportValidator : Inherits ValidatorBase

    Private _productCostClassificationService As IProductCostClassificationService

    ''' <summary>
    ''' Resolved from IoC on first use and cached for later records.
    ''' </summary>
    Private ReadOnly Property ProductCostClassificationService As IProductCostClassificationService
        Get
            If _productCostClassificationService Is Nothing Then
                _productCostClassificationService = IoC.Resolve(Of IProductCostClassificationService)
            End If
            Return _productCostClassificationService
        End Get
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' An empty classification name passes. The directive flag is set whatever the result.
    ''' </summary>
    Public Overrides Function Validate(target As IValidatable) As Boolean
        Dim result As Boolean = True

        Dim itemImportRecord As SalesItemMasterImport = target

        'this is needed to work out whether the ENTITY_SALESITEM has to be updated or not
        itemImportRecord.UpdateEntitySalesItemStatus = CheckFieldDirective("Status", "{UpdateEntitySalesItem}")
        
        'Validate the ProductCostClassificationDescription
        If Not String.IsNullOrEmpty(itemImportRecord.ProductCostClassificationDescription) Then
            If Not ProductCostClassificationService.NameExists(itemImportRecord.ProductCostClassificationDescription) Then
                result = False
                ' ValidationErrors must actually be a List(Of MxEvent), or this DirectCast throws
                ' instead of recording the error.
                DirectCast(target.ValidationErrors,List(Of MxEvent)).Add( new MxEvent(MxEvent.EventType.Error, string.Format("Import Record #{0}: '{1}' is not a valid ProductCostClassificationDescription type!", itemImportRecord.RecordNumber, itemImportRecord.ProductCostClassificationDescription)))
            End If
        End If

        ' Clears only the local reference. The target record keeps the flag that was set above.
        itemImportRecord = Nothing
        Return result

    End Function


End Class
