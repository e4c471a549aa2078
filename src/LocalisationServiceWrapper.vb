' Exposes the ILocalisationService operations as an instance and forwards most calls unchanged to
' the shared LocalisationService. Two members do their own work. GetUserCulture reads the culture
' from the user that UserService finds by name. GetLocalisationAndParentsByCultureName builds a
' culture's ancestry by calling this class's own GetCultureById and GetLocalisationByCultureName
' over and over. The class holds no fields of its own.
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects
Imports System.Globalization
Imports System.Threading

''' <summary>
''' The StructureMap attribute registers this class under the key ILocalisationService.
''' </summary>
<StructureMap.Pluggable("ILocalisationService")> _
Public Class LocalisationServiceWrapper
    Implements ILocalisationService

    Public Sub SetupLocalisation(ByVal cultureName As String) Implements ILocalisationService.SetupLocalisation
        LocalisationService.SetupLocalisation(cultureName)
    End Sub

    Public Function DataDrivenTranslation(ByVal resourceType As String, ByVal resourceKey As String, ByVal defaultValue As String) As String Implements ILocalisationService.DataDrivenTranslation
        Return LocalisationService.DataDrivenTranslation(resourceType, resourceKey, defaultValue)
    End Function

    Public Function DataDrivenTranslationForceCulture(ByVal resourceType As String, ByVal resourceKey As String, ByVal defaultValue As String, _
                                                      ByVal cultureCode As String) As String Implements ILocalisationService.DataDrivenTranslationForceCulture
        Return LocalisationService.DataDrivenTranslationForceCulture(resourceType, resourceKey, defaultValue, cultureCode)
    End Function

    ''' <summary>
    ''' Returns the Culture of the user that UserService finds by name; an unknown name yields
    ''' String.Empty, not Nothing.
    ''' </summary>
    Function GetUserCulture(ByVal userName As String) As String Implements ILocalisationService.GetUserCulture
        Dim user As BusinessUser
        user = UserService.GetByUserName(userName)
        If Not user Is Nothing Then
            Return user.Culture
        End If
        Return String.Empty
    End Function

    Public Function GetSystemDefaultCulture() As String Implements ILocalisationService.GetSystemDefaultCulture
        Return LocalisationService.GetSystemDefaultCulture
    End Function

    Public Function GetLocalisedDateFormat() As String Implements ILocalisationService.GetLocalisedDateFormat
        Return LocalisationService.GetLocalisedDateFormat()
    End Function

    Public Function SwapCurrentCulture(ByVal NewCultureName As String) As System.Globalization.CultureInfo Implements ILocalisationService.SwapCurrentCulture
        Return LocalisationService.SwapCurrentCulture(NewCultureName)
    End Function

    ''' <summary>
    ''' GetLocalisationByCultureName and GetCultureById also drive the ancestry walk below, so any
    ''' change to them changes that result too.
    ''' </summary>
    Function GetLocalisationByCultureName(ByVal cultureName As String) As Brinofen.BusinessObjects.Localisation Implements ILocalisationService.GetLocalisationByCultureName
        Return LocalisationService.GetLocalisationByCultureName(cultureName)
    End Function

    Function GetCultureById(ByVal localisationId As Long) As String Implements ILocalisationService.GetCultureById
        Return LocalisationService.GetCultureById(localisationId)
    End Function

    ''' <summary>
    ''' Returns the culture's own localisation and then its ancestors, nearest first. For en-GB
    ''' whose parent en has Parent 0, the result is [en-GB, en]. A culture name with no localisation
    ''' gives an empty list.
    ''' </summary>
    Function GetLocalisationAndParentsByCultureName(ByVal cultureName As String) As System.Collections.Generic.IEnumerable(Of Brinofen.BusinessObjects.Localisation) Implements ILocalisationService.GetLocalisationAndParentsByCultureName
        Dim localisationList As New List(Of Localisation)
        Dim flag As Boolean = True
        Dim localisation As Localisation = GetLocalisationByCultureName(cultureName)
        If Not localisation Is Nothing Then
            localisationList.Add(localisation)

            ' Parent holds the ID of the next ancestor; 0 or Long.MinValue both mean there is none
            ' and end the walk.
            Dim id As Long = localisation.Parent
            Do While flag AndAlso (id <> 0 AndAlso id <> Long.MinValue)
                ' Each step turns the parent ID into a culture name and then back into a full
                ' Localisation.
                Dim parentCultureName As String = GetCultureById(id)
                Dim parentLocalisation As Localisation = GetLocalisationByCultureName(parentCultureName)
                ' The walk stops once an ancestor is already in the list, so a chain that loops
                ' back cannot run forever. Example: A with parent B and B with parent A gives [A,
                ' B]; then A is found again and flag turns False.
                If Not localisationList.Exists(Function(x) x.LocalisationID = parentLocalisation.LocalisationID) Then
                    localisationList.Add(parentLocalisation)
                    id = parentLocalisation.Parent
                Else
                    flag = False
                End If
            Loop
        End If
        Return localisationList
    End Function

    Public Function GetLocalisedDateTimeFormat() As String Implements ILocalisationService.GetLocalisedDateTimeFormat
        Return LocalisationService.GetLocalisedDateTimeFormat
    End Function

    Public Function GetLocalisedDateTimeText(ByVal d As Date) As String Implements ILocalisationService.GetLocalisedDateTimeText
        Return LocalisationService.GetLocalisedDateTimeText(d)
    End Function

    Public Function GetLocalisedDateText(ByVal d As Date) As String Implements ILocalisationService.GetLocalisedDateText
        Return LocalisationService.GetLocalisedDateText(d)
    End Function

    ''' <summary>
    ''' Declared Private, so it can be reached only through an ILocalisationService reference, not
    ''' through a LocalisationServiceWrapper variable.
    ''' </summary>
    Private Function GetTranslationSpecial(ByVal cultureCode As String, ByVal resourceType As String, ByVal resourceKey As String, ByVal specialType As Long) As String Implements ILocalisationService.GetTranslationSpecial
        ' The translation is looked up for the requested culture code.
        Return LocalisationService.GetTranslationSpecial(cultureCode, resourceType, resourceKey, specialType)
    End Function
End Class
