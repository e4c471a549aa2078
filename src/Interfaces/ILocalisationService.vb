Namespace Interfaces
    ''' <summary>
    ''' Declares culture and translation services: setting up or swapping the current culture, and
    ''' looking up user, system-default or ID-based cultures. It also covers data-driven
    ''' translations keyed by resource type and key with a fallback default value, and localised
    ''' date and date-time formats and text. The ForceCulture variant takes an explicit culture
    ''' code, while the plain one takes none.
    ''' </summary>
    Public Interface ILocalisationService
        Sub SetupLocalisation(cultureName As String)
        Function DataDrivenTranslation(resourceType As String, resourceKey As String, defaultValue As String) As String
        Function DataDrivenTranslationForceCulture(resourceType As String, resourceKey As String, defaultValue As String, cultureCode As String) As String
        Function GetUserCulture(userName As String) As String
        Function GetSystemDefaultCulture() As String
        Function GetLocalisedDateFormat() As String
        Function SwapCurrentCulture(NewCultureName As String) As System.Globalization.CultureInfo
        Function GetLocalisationByCultureName(cultureName As String) As Brinofen.BusinessObjects.Localisation
        Function GetCultureById(localisationId As Long) As String
        ''' <summary>
        ''' Returns the Localisation records for a culture name together with its parents.
        ''' GetLocalisationByCultureName returns only one record.
        ''' </summary>
        Function GetLocalisationAndParentsByCultureName(cultureName As String) As System.Collections.Generic.IEnumerable(Of Brinofen.BusinessObjects.Localisation)
        Function GetLocalisedDateTimeFormat() As String
        Function GetLocalisedDateTimeText(d As Date) As String
        Function GetLocalisedDateText(d As Date) As String
        Function GetTranslationSpecial(cultureCode As String, resourceType As String, resourceKey As String, specialType As Long) As String
    End Interface
End Namespace
