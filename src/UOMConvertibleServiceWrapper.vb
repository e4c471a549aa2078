' Instance adapter that exposes the shared UOMConvertibleService methods through
' IUOMConvertibleService, so callers can depend on the interface. Each method forwards its
' arguments unchanged and adds no logic.
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces

Public Class UOMConvertibleServiceWrapper
    Implements IUOMConvertibleService

    ''' <summary>
    ''' The one-argument overloads read the site display-units setting from configuration on every
    ''' call.
    ''' </summary>
    Public Sub ConvertToDisplayUnits(ByVal uomConvertible As UOMConvertibleBase) Implements IUOMConvertibleService.ConvertToDisplayUnits
        UOMConvertibleService.ConvertToDisplayUnits(uomConvertible)
    End Sub

    Public Sub ConvertToBaseUnits(ByVal uomConvertible As UOMConvertibleBase) Implements IUOMConvertibleService.ConvertToBaseUnits
        UOMConvertibleService.ConvertToBaseUnits(uomConvertible)
    End Sub

    ''' <summary>
    ''' An explicit unitsToDisplay bypasses configuration entirely.
    ''' </summary>
    Public Sub ConvertToDisplayUnits(ByVal uomConvertible As UOMConvertibleBase, ByVal unitsToDisplay As Integer) Implements IUOMConvertibleService.ConvertToDisplayUnits
        UOMConvertibleService.ConvertToDisplayUnits(uomConvertible, unitsToDisplay)
    End Sub

    Public Sub ConvertToBaseUnits(ByVal uomConvertible As UOMConvertibleBase, ByVal unitsToDisplay As Integer) Implements IUOMConvertibleService.ConvertToBaseUnits
        UOMConvertibleService.ConvertToBaseUnits(uomConvertible, unitsToDisplay)
    End Sub
End Class
