Imports Brinofen.BusinessObjects

Namespace Interfaces
    ''' <summary>
    ''' Declares conversions of a UOMConvertibleBase object between base and display units. Each
    ''' direction has an overload that adds an Integer unitsToDisplay argument.
    ''' </summary>
    Public Interface IUOMConvertibleService
        Sub ConvertToDisplayUnits(uomConvertible As UOMConvertibleBase)
        Sub ConvertToBaseUnits(uomConvertible As UOMConvertibleBase)
        Sub ConvertToDisplayUnits(uomConvertible As UOMConvertibleBase, unitsToDisplay As Integer)
        Sub ConvertToBaseUnits(uomConvertible As UOMConvertibleBase, unitsToDisplay As Integer)
    End Interface
End Namespace
