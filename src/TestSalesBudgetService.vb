' Defines a class implementing ISalesBudgetService that can be created with no arguments and sets
' up no state of its own.
Imports Brinofen.Contracts.Exports
Imports Brinofen.Contracts.Common
Imports Brinofen.Services.Interfaces
Imports Brinofen.Services.Models
Imports Brinofen.BusinessObjects.Core
Imports Brinofen.BusinessObjects.OptionConstants

Partial Public Class TestSalesBudgetService
    Implements ISalesBudgetService

#Region "Constructors"
    ''' <summary>
    ''' Runs only the implicit base-class constructor call, since the body is empty.
    ''' </summary>
    Public Sub New()

    End Sub

#End Region


End Class
