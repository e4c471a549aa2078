' Converts UOMConvertibleBase objects between base and display units. The one-argument overloads
' read the site display-units setting from configuration, defaulting to 0, and pass it to the
' two-argument overloads. Those store the setting on the object and, if the object says it can be
' converted, ask UnitService for a rate. The object then applies that rate itself.
Imports Brinofen.BusinessObjects

Public Class UOMConvertibleService
    Public Shared Sub ConvertToDisplayUnits(ByVal uomConvertible As UOMConvertibleBase)
        ConvertToDisplayUnits(uomConvertible, ConfigurationService.GetConfigurationInteger(ConfigurationEnum.siteUnitsToDisplay, 0))
    End Sub
    Public Shared Sub ConvertToBaseUnits(ByVal uomConvertible As UOMConvertibleBase)
        ConvertToBaseUnits(uomConvertible, ConfigurationService.GetConfigurationInteger(ConfigurationEnum.siteUnitsToDisplay, 0))
    End Sub
    Public Shared Sub ConvertToDisplayUnits(ByVal uomConvertible As UOMConvertibleBase, ByVal unitsToDisplay As Integer)
        ' Assigned before CanBeConverted is checked, so the new value stays on the object even
        ' when no conversion happens.
        uomConvertible.UnitsToDisplay = unitsToDisplay
        If uomConvertible.CanBeConverted() Then
            Dim newRate As Double? = UnitService.GetConversion(uomConvertible.BaseUnit, uomConvertible.DisplayUnit, Nothing)
            ' With no rate found, ConversionRate keeps its previous value and the object's values
            ' are left untouched.
            If newRate.HasValue Then
                uomConvertible.ConversionRate = newRate.Value
                uomConvertible.ConvertToDisplayUnits()
            End If
        End If
    End Sub
    Public Shared Sub ConvertToBaseUnits(ByVal uomConvertible As UOMConvertibleBase, ByVal unitsToDisplay As Integer)
        uomConvertible.UnitsToDisplay = unitsToDisplay
        If uomConvertible.CanBeConverted() Then
            ' The rate is looked up from BaseUnit to DisplayUnit, the same direction as for
            ' display conversion; the object's own ConvertToBaseUnits decides how to apply it in
            ' reverse.
            Dim newRate As Double? = UnitService.GetConversion(uomConvertible.BaseUnit, uomConvertible.DisplayUnit, Nothing)
            If newRate.HasValue Then
                uomConvertible.ConversionRate = newRate.Value
                uomConvertible.ConvertToBaseUnits()
            End If
        End If
    End Sub
End Class
