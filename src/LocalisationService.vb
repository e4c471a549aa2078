' Static localisation helpers that set and swap the thread cultures, format currency labels and
' amounts for an entity or a currency code, build localised date formats, and look up, cache and
' edit data-driven translations. Every translation lookup runs through GetTranslationEx, which
' keeps each answer in a shared dictionary from ServiceCache under a culture|type|key|specialtype
' key. GetTranslationDictionary keeps whole per-culture maps in a second shared dictionary, and
' SetLocalisationValue empties both so that later reads go back to the database. The editor
' helpers pair the cached full lookup with the uncached this-level lookup and the parent culture
' to show whether a value is inherited. Most data-layer calls pass their exceptions to the
' "Service Policy" exception policy and rethrow only when it asks; otherwise the method returns
' its starting default, such as Nothing, an empty string, False or -1.
Option Strict On

Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading.Thread

Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Text.RegularExpressions
Imports System.Web.UI.WebControls
Imports System.Web.UI

Imports Brinofen.BusinessObjects
Imports Brinofen.Common.Configuration
Imports Brinofen.Common.Diagnostics
Imports Brinofen.Common.Interfaces
Imports Brinofen.Data
Imports Brinofen.Common
Imports Brinofen.Common.Caching
Imports RENVATEC.Utilities
Imports sysglobl

''' <summary>
''' All members are Shared and the class holds no fields of its own. The translation state it shares
''' lives in ServiceCache, so it is common to every caller that reaches the same cache.
''' </summary>
Public Class LocalisationService

    ''' <summary>
    ''' Placeholder in label text that ReplaceSymbols swaps for the currency's minor symbol, for
    ''' example "_" becoming the unit used for cents.
    ''' </summary>
    Public Const MinorCurrencyToken As String = "_"
    ''' <summary>
    ''' Placeholder in label text that ReplaceSymbols swaps for the currency's main symbol.
    ''' </summary>
    Public Const CurrencyToken As String = "$"

    ''' <summary>
    ''' Both CultureInfo objects are built before either thread property is set. An
    ''' ArgumentException from a bad name is therefore caught while both thread cultures are still
    ''' unchanged. The UI culture may stay neutral, while the formatting culture is always made
    ''' specific.
    ''' </summary>
    Public Shared Sub ApplyCulture(Optional ByVal culture As String = "en-AU")
        Try
            Dim info As CultureInfo = New CultureInfo(culture)
            Dim specificCulture As CultureInfo = CultureInfo.CreateSpecificCulture(culture)
            CurrentThread.CurrentUICulture = info
            CurrentThread.CurrentCulture = specificCulture
        Catch AEx As ArgumentException
        End Try
    End Sub

    ''' <summary>
    ''' Stores the phrase under a key made from its String.GetHashCode value in lowercase hex, with
    ''' translationKey used as the resource type. The phrase itself is the default, so with no
    ''' stored translation the original text comes back, after which its $ and _ placeholders are
    ''' replaced unless replaceCurrency is False.
    ''' </summary>
    Public Shared Function Translate(ByVal phraseToTranslate As String, ByVal entityID As Int64, ByVal translationKey As String, Optional ByVal replaceCurrency As Boolean = True) As String
        Dim Result As String = LocalisationService.DataDrivenTranslation(translationKey, phraseToTranslate.GetHashCode.ToString("x"), phraseToTranslate)
        If replaceCurrency Then
            Result = LocalisationService.FormatCurrencyLabel(Result, entityID)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Formats the currency lable for the given entityId/currency code
    ''' </summary>
    ''' <param name="text">Text to Format</param>
    ''' <param name="entityId">EntityId</param>
    ''' <param name="useEntityId">If true use the entityid, otherwise the currency code</param>
    ''' <param name="currencyCode">Currency code</param>
    ''' <returns>The formatted currency label</returns>
    Public Shared Function FormatCurrencyLabel(ByVal text As String, entityId As String, useEntityId As Boolean, currencyCode As String) As String
        ' Ans starts as the input text, but each branch overwrites it. When no currency is found,
        ' the text comes back with its placeholders still in place.
        Dim Ans = text
        If useEntityId Then
            Dim intEntityId As Int64

            ' An empty or null entity id is treated as 0. A non-numeric string makes Int64.Parse
            ' throw a FormatException, and nothing here catches it.
            If String.IsNullOrEmpty(entityId) Then
                intEntityId = 0
            Else
                intEntityId = Int64.Parse(entityId)
            End If

            Ans = FormatCurrencyLabel(text, intEntityId)
        Else
            Ans = FormatCurrencyLabel(text, currencyCode)
        End If

        Return Ans
    End Function

    ''' <summary>
    ''' Looks up the entity's currency. When there is none, the text is returned with its
    ''' placeholders unreplaced.
    ''' </summary>
    Public Shared Function FormatCurrencyLabel(ByVal text As String, ByVal entityId As Int64) As String
        Dim Currency As EntityCurrency = EntityService.GetEntityCurrency(entityId)
        If Not Currency Is Nothing Then
            text = ReplaceSymbols(text, Currency.Symbol, Currency.MinorSymbol)
        End If

        Return text
    End Function

    ''' <summary>
    ''' GetCurrencyInfo returns Nothing when the code has no row or when the policy swallows a
    ''' failure. In both cases the text is returned unchanged.
    ''' </summary>
    Public Shared Function FormatCurrencyLabel(ByVal text As String, ByVal currencyCode As String) As String
        Dim currency As CurrencyInfo = GetCurrencyInfo(currencyCode)

        If Not currency Is Nothing Then
            text = ReplaceSymbols(text, currency.Symbol, currency.MinorSymbol)
        End If

        Return text
    End Function

    ''' <summary>
    ''' The main token is replaced first and the minor token second, so the second pass also sees
    ''' any "_" the main symbol brought in. For example, "Fee $ or _" with symbol "£" and minor
    ''' symbol "p" becomes "Fee £ or p".
    ''' </summary>
    Private Shared Function ReplaceSymbols(ByVal text As String, ByVal currencySymbol As String, ByVal currencyMinorSymbol As String) As String
        text = text.Replace(CurrencyToken, currencySymbol)
        text = text.Replace(MinorCurrencyToken, currencyMinorSymbol)

        Return text
    End Function

    ''' <summary>
    ''' Parses with NumberStyles.Currency against the entity's number format, so symbols, group
    ''' separators and parentheses for negatives are accepted. TryParse sets the result to 0 on
    ''' failure, so bad input returns 0D with no error. For example, "$1,234.50" under en-AU gives
    ''' 1234.50.
    ''' </summary>
    Public Shared Function GetCurrencyValue(ByVal value As String, ByVal entityID As Int64) As Decimal
        Dim ResultValue As Decimal = 0.0D
        Decimal.TryParse(value, NumberStyles.Currency, GetEntityCultureNumberFormat(entityID), ResultValue)
        Return ResultValue
    End Function

    ''' <summary>
    ''' Entity 0 means the current thread culture; any other id uses the entity's culture. With
    ''' symbolOnly the value is ignored and only the culture's currency symbol is returned.
    ''' Otherwise the "C" format is used with decimalDigits, so 1234.5 under en-AU with the default
    ''' 2 gives "$1,234.50".
    ''' </summary>
    Public Shared Function FormatCurrencyValue(ByVal value As Decimal, ByVal entityID As Int64, ByVal symbolOnly As Boolean, Optional ByVal decimalDigits As Integer = 2) As String
        Dim Culture As CultureInfo
        If entityID = 0 Then
            Culture = CurrentThread.CurrentCulture
        Else
            Culture = EntityService.GetEntityCulture(entityID)
        End If

        If symbolOnly = True Then
            Return Culture.NumberFormat.CurrencySymbol
        Else
            Return value.ToString("C" & decimalDigits.ToString, Culture)
        End If
    End Function

    ''' <summary>
    ''' Uses the same culture choice as FormatCurrencyValue, but with the "n" format, so no symbol
    ''' is written.
    ''' </summary>
    Public Shared Function FormatCurrencyValueNoSymbol(ByVal value As Decimal, ByVal entityID As Int64, Optional ByVal decimalDigits As Integer = 2) As String
        Dim Culture As CultureInfo
        If entityID = 0 Then
            Culture = CurrentThread.CurrentCulture
        Else
            Culture = EntityService.GetEntityCulture(entityID)
        End If

        ' A decimalDigits of 2, which is also the default, is replaced by the culture's
        ' CurrencyDecimalDigits. An explicit request for two digits therefore follows the culture
        ' too. Any other count is used as given: for example 3 gives "n3", and 1234.5 then formats
        ' as "1,234.500" under en-AU.
        Dim formatString As String = String.Format("n{0}", If(decimalDigits = 2, Culture.NumberFormat.CurrencyDecimalDigits, decimalDigits))


        Return value.ToString(formatString, Culture)
    End Function

    ''' <summary>
    ''' Converts the double to Decimal and uses the culture's currency digit count. CDec throws an
    ''' OverflowException for values outside the Decimal range.
    ''' </summary>
    Public Shared Function FormatCurrencyValueNoSymbol(ByVal value As Double, ByVal entityID As Int64) As String
        Return FormatCurrencyValueNoSymbol(CDec(MxDataUtility.CoalesceDouble(value, 0.0)), entityID)
    End Function

    ''' <summary>
    ''' Reads the symbol from the UI culture, whereas the formatting methods above use
    ''' CurrentCulture. The two can differ when the UI culture is neutral or was set separately.
    ''' </summary>
    Public Shared ReadOnly Property GetCurrentCultureCurrencySymbol() As String
        Get
            Return CurrentThread.CurrentUICulture.NumberFormat.CurrencySymbol
        End Get
    End Property

    ''' <summary>
    ''' Parameterised read-only property that applies the same entity-or-thread culture rule as
    ''' FormatCurrencyValue. GetCurrencyValue uses it as its parse provider.
    ''' </summary>
    Public Shared ReadOnly Property GetEntityCultureNumberFormat(ByVal entityId As Int64) As NumberFormatInfo
        Get
            Dim Culture As CultureInfo
            If entityId = 0 Then
                Culture = CurrentThread.CurrentCulture
            Else
                Culture = EntityService.GetEntityCulture(entityId)
            End If

            Return Culture.NumberFormat
        End Get
    End Property

    ''' <summary>
    ''' String.Format with no provider formats with the thread's CurrentCulture and that culture's
    ''' default currency digits.
    ''' </summary>
    Public Shared Function FormatNumberAsLocalCurrency(ByVal number As Double) As String
        Return String.Format("{0:c}", number)
    End Function

    Public Shared Function FormatNumberAsLocalCurrency(ByVal number As Integer) As String
        Return String.Format("{0:c}", number)
    End Function

    ''' <summary>
    ''' Builds a new CultureInfo on every read, so callers do not share one instance.
    ''' </summary>
    Public Shared ReadOnly Property AustralianCulture() As CultureInfo
        Get
            Return New CultureInfo("en-AU")
        End Get

    End Property

    ''' <summary>
    ''' Swaps out the current user culture with the new culture.
    ''' Returns the old culture.
    ''' </summary>
    ''' <param name="NewCultureName">String. Sets the new culture name.</param>
    ''' <returns>CultureInfo</returns>
    ''' <remarks>The old culture returns could be used to reset the culture after processing new culture specific data.
    ''' E.g.
    '''
    '''   Dim NewCulture As New CultureInfo(newCultureName)
    '''
    '''  Dim OldCulture as CultureInfo = LocalisationService.SwapCurrentCulture(NewCulture)
    '''  'Work with region specific data here
    '''    
    '''  LocalisationService.SwapCurrentCulture(OldCulture)
    '''  'Continue processing with user culture here</remarks> 
    Public Shared Function SwapCurrentCulture(ByVal NewCultureName As String) As CultureInfo
        ' A name that CultureInfo rejects goes to the policy. If the policy does not rethrow, the
        ' method returns Nothing and leaves both thread cultures unchanged.
        Try
            Return SwapCurrentCulture(New CultureInfo(NewCultureName))
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return Nothing

    End Function

    ''' <summary>
    ''' Swaps out the current user culture with the new culture.
    ''' Returns the old culture.
    ''' </summary>
    ''' <param name="NewCulture">CultureInfo. Sets the new culture based on the passed
    ''' CultureInfo object.</param>
    ''' <returns>CultureInfo</returns>
    ''' <remarks></remarks>
    Public Shared Function SwapCurrentCulture(ByVal NewCulture As CultureInfo) As CultureInfo
        ' Only the old UI culture is captured. Restoring with the returned value sets
        ' CurrentCulture to the specific culture made from that UI culture's name, not to the
        ' exact object that was in place before.
        Dim OldCulture As CultureInfo = CurrentThread.CurrentUICulture

        CurrentThread.CurrentUICulture = NewCulture
        ' CurrentCulture must be specific for formatting, so a neutral name is widened. For
        ' example, swapping to "fr" sets the UI culture to "fr" and CurrentCulture to "fr-FR".
        CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture(NewCulture.Name)

        Return OldCulture
    End Function

    ''' <summary>
    ''' Returns the UI culture, not CurrentCulture. BindAvailableLocalisationsToDDL matches list
    ''' items against this value.
    ''' </summary>
    Public Shared Function GetCurrentCulture() As CultureInfo
        Return CurrentThread.CurrentUICulture
    End Function

    ''' <summary>
    ''' Only the first row from the reader is used. The Using block disposes the reader even when
    ''' the CurrencyInfo constructor throws.
    ''' </summary>
    Public Shared Function GetCurrencyInfo(ByVal currencyCode As String) As CurrencyInfo
        Dim info As CurrencyInfo = Nothing

        Try
            Using reader As IDataReader = LocalisationData.qryRENVATECRegional_FindCurrencyInfoByCurrencyCode_Reader(currencyCode)
            If reader.Read() Then
                info = New CurrencyInfo(reader)
            End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return info
    End Function

    ''' <summary>
    ''' Resolves the entity's currency through the Int64 overload of GetCurrencyInfo, then asks that
    ''' object for its denomination set. Any exception on the way is handed to the policy, and the
    ''' method returns Nothing when the policy swallows it.
    ''' </summary>
    Public Shared Function GetDenominationSet(ByVal entityId As Int64) As DenominationSet
        Dim currencyInfo As CurrencyInfo = GetCurrencyInfo(entityId)
        Dim denominationSet As DenominationSet = Nothing

        Try
            denominationSet = currencyInfo.GetDenominationSet()
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return denominationSet
    End Function

    ''' <summary>
    ''' Same flow as the entity overload, but the currency comes straight from its code.
    ''' </summary>
    Public Shared Function GetDenominationSet(ByVal currencyCode As String) As DenominationSet
        Dim currencyInfo As CurrencyInfo = GetCurrencyInfo(currencyCode)
        Dim denominationSet As DenominationSet = Nothing

        Try
            denominationSet = currencyInfo.GetDenominationSet()
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return denominationSet
    End Function

    ''' <summary>
    ''' Maps the entity to its currency code and reuses the code-based lookup. An entity without a
    ''' currency returns Nothing.
    ''' </summary>
    Public Shared Function GetCurrencyInfo(ByVal entityId As Int64) As CurrencyInfo
        Dim info As CurrencyInfo = Nothing

        Try
            Dim currency As EntityCurrency = EntityService.GetEntityCurrency(entityId)
            If Not currency Is Nothing Then
                Return GetCurrencyInfo(currency.CurrencyCode)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return info
    End Function

    ''' <summary>
    ''' Returns an empty string when the policy swallows a failure.
    ''' </summary>
    Public Shared Function GetCultureById(ByVal cultureID As Int64) As String
        Dim returnString As String = String.Empty

        Try
            returnString = LocalisationData.qryRENVATECLocalisation_GetCultureById_Scalar(cultureID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnString
    End Function

    ''' <summary>
    ''' The nullable return lets callers tell "no culture with that title" apart from a real id. It
    ''' stays Nothing if the query fails and the policy swallows the error.
    ''' </summary>
    Public Shared Function GetCultureIDByTitle(ByVal title As String) As Int64?

        Dim returnValue As Int64? = Nothing

        Try
            returnValue = LocalisationData.qryRENVATECLocalisation_GetCultureIDByTitle_Scalar(title)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue

    End Function

    ''' <summary>
    ''' If we are currently using a custom culture, we want to switch
    ''' to using whatever standard culture if mapped to.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SwitchToStandardCulture()
        ' if we are using custom culture, switch to parent
        If (CurrentThread.CurrentCulture.LCID = 4096) Then
            ' Unlike SwapCurrentCulture, both thread cultures are set to the same parent object,
            ' so CurrentCulture is not widened to a specific culture here.
            Dim newCulture As CultureInfo = CurrentThread.CurrentCulture.Parent
            CurrentThread.CurrentUICulture = newCulture
            CurrentThread.CurrentCulture = newCulture
        End If
    End Sub

    ''' <summary>
    ''' Setup the given custom culture.  If it is a custom culture,
    ''' it will check if it is already registered and if it isn't
    ''' then it will register it.
    ''' 
    ''' Important: tt is not possible to reregister a custom culture in .net.
    ''' So once registered, it stays registered until the AppPool is recycled
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SetupLocalisation(ByVal cultureName As String)
        ' A custom culture is registered only when the name is given, the data layer returns a
        ' region for it, and the data layer marks it as custom. The region becomes the parent the
        ' custom culture copies its data from.
        If (cultureName IsNot Nothing) Then
            Dim parentCultureName As String = GetLocalisationRegion(cultureName)

            If (parentCultureName IsNot Nothing) Then
                If (LocalisationIsCustom(cultureName)) Then
                    RegisterCustomCulture(cultureName, parentCultureName)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A Nothing parent becomes "", the invariant culture name, before the parent culture is built.
    ''' </summary>
    Private Shared Sub RegisterCustomCulture(ByVal cultureName As String, ByVal parentCultureName As String)
        If (parentCultureName Is Nothing) Then
            parentCultureName = "" 'invariant culture
        End If

        ' Every failure in this block is swallowed, including failures from building the parent
        ' CultureInfo and RegionInfo and from Register. Callers get no sign of whether the culture
        ' now exists.
        Try
            ' Create the localization provider
            Dim provider As CultureAndRegionInfoBuilder =
                New CultureAndRegionInfoBuilder(cultureName, CultureAndRegionModifiers.None)
            Dim ci As CultureInfo = New CultureInfo(parentCultureName)
            Dim ri As RegionInfo = New RegionInfo(ci.Name)

            ' Populate culture info properties
            provider.LoadDataFromCultureInfo(ci)
            provider.LoadDataFromRegionInfo(ri)

            ' Make the new locale match the selected culture
            provider.Parent = ci
            provider.CultureEnglishName = cultureName
            provider.CultureNativeName = cultureName
            ' For a culture named "abc", both region names become "abc region", and the culture's
            ' English and native names are the raw culture name.
            provider.RegionEnglishName = cultureName + " region"
            provider.RegionNativeName = cultureName + " region"

            ' Register the localization provider
            Try
                ' Unregister runs first so that Register can write a fresh definition. When the
                ' name was never registered, Unregister fails, and that failure is ignored so that
                ' registration still goes ahead.
                CultureAndRegionInfoBuilder.Unregister(cultureName)
            Catch ex As Exception
                'maybe it isn't registered yet
            End Try
            provider.Register()
        Catch ex As Exception
            ' apparently it is already setup!!!
            ' at this stage, there is no way to tell if it is already setup
        End Try
    End Sub

    ''' <summary>
    ''' False is returned both for a non-custom culture and when the query fails and the policy
    ''' swallows the error.
    ''' </summary>
    Public Shared Function LocalisationIsCustom(ByVal cultureCode As String) As Boolean

        Dim isCustom As Boolean = False

        Try
            LocalisationData.qryRENVATECLocalisation_IsCustom(cultureCode, isCustom)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return isCustom

    End Function

    ''' <summary>
    ''' The cached value always carries the "Culture:" prefix, so even an empty culture is stored as
    ''' a non-empty string. It is then served from the cache instead of being queried again on every
    ''' call. If neither the cache nor the query supplies a value, "en-AU" is returned.
    ''' </summary>
    Public Shared Function GetSystemDefaultCulture() As String
        Const DefaultCultureCacheKey As String = "Culture:"
        Dim culture As String = "en-AU"

        Try
            Dim cultureValue As String = ServiceCache.GetSystemDefaultCulture()
            If (Not String.IsNullOrEmpty(cultureValue)) Then
                ' Strips the 8-character prefix, so a cached "Culture:fr-FR" yields "fr-FR" and a
                ' cached "Culture:" yields an empty string.
                culture = cultureValue.Substring(DefaultCultureCacheKey.Length)
            Else
                LocalisationData.qryRENVATECLocalisation_GetSystemDefaultCulture(culture)
                ' The culture local starts as "en-AU" and is handed to the query, so the value
                ' written to the cache is whatever the query leaves in it.
                cultureValue = $"{DefaultCultureCacheKey}{If(String.IsNullOrEmpty(culture), String.Empty, culture)}"
                ServiceCache.InsertSystemDefaultCulture(cultureValue)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return culture

    End Function


    ''' <summary>
    ''' The returned data set has its table named "tbLocalisation". Anything that DataSetValid
    ''' rejects comes back as Nothing, so callers must check for Nothing rather than for an empty
    ''' table.
    ''' </summary>
    Public Shared Function ListForDisplay() As DataSet
        Dim returnDataSet As DataSet = Nothing

        Try
            returnDataSet = LocalisationData.qryRENVATECLocalisation_ListForDisplay("tbLocalisation")
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If (DataSetValid(returnDataSet) = True) Then
            Return returnDataSet
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same pattern as ListForDisplay: the table is named "tbLocalisation" and Nothing is returned
    ''' when DataSetValid fails.
    ''' </summary>
    Public Shared Function ListActiveLanguages() As DataSet
        Dim returnDataSet As DataSet = Nothing

        Try
            returnDataSet = LocalisationData.MXC_Administration_GetActiveLanguages("tbLocalisation")
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If (DataSetValid(returnDataSet) = True) Then
            Return returnDataSet
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same pattern as ListForDisplay, over every localisation.
    ''' </summary>
    Public Shared Function ListAll() As DataSet
        Dim returnDataSet As DataSet = Nothing

        Try
            returnDataSet = LocalisationData.qryRENVATECLocalisation_ListAll("tbLocalisation")
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If (DataSetValid(returnDataSet) = True) Then
            Return returnDataSet
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Gets a list of all available translations as a list.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetAll() As LocalisationList
        ' Starts with an empty list, so a failure that the policy swallows returns an empty
        ' LocalisationList rather than Nothing.
        Dim collection As LocalisationList = New LocalisationList()

        Try
            Using dataReader As IDataReader = LocalisationData.qryRENVATECLocalisation_ListAll_Reader()
                collection = New LocalisationList(dataReader, True)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return collection

    End Function
    ''' <summary>
    ''' BindAvailableLocalisationsToDDL binds this data set. Its table must supply the "LongName"
    ''' and "Title" columns that the drop-down list uses.
    ''' </summary>
    Public Shared Function ListTitlesForDisplay() As DataSet
        Dim returnDataSet As DataSet = Nothing

        Try
            returnDataSet = LocalisationData.qryRENVATECLocalisation_ListTitlesForDisplay("tbLocalisation")
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If (DataSetValid(returnDataSet) = True) Then
            Return returnDataSet
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' lists available regions, translated for the current locale
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' culture name and english region name are translated
    ''' </remarks>
    Public Shared Function ListRegionsForDisplay() As DataSet
        ' Returns Nothing when DataSetValid rejects the result.
        Dim returnDataSet As DataSet = Nothing

        Try
            returnDataSet = LocalisationData.qryRENVATECLocalisation_ListRegionsForDisplay("tbLocalisation")
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If (DataSetValid(returnDataSet) = True) Then
            Return returnDataSet
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Uses the table name "tbLocalisationData", unlike the "tbLocalisation" list methods above.
    ''' </summary>
    Public Shared Function ListSectionsForDisplay() As DataSet
        Dim returnDataSet As DataSet = Nothing

        Try
            returnDataSet = LocalisationData.qryRENVATECLocalisation_ListSections("tbLocalisationData")
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If (DataSetValid(returnDataSet) = True) Then
            Return returnDataSet
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the types for one section, or Nothing when DataSetValid rejects the result.
    ''' </summary>
    Public Shared Function ListTypesBySectionsForDisplay(ByVal section As String) As DataSet
        Dim returnDataSet As DataSet = Nothing

        Try
            returnDataSet = LocalisationData.qryRENVATECLocalisation_ListTypesBySection(section, "tbLocalisationData")
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If (DataSetValid(returnDataSet) = True) Then
            Return returnDataSet
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Filters by both section and special type. Nothing comes back when DataSetValid rejects the
    ''' result.
    ''' </summary>
    Public Shared Function ListSubsectionsBySectionAndTypeForDisplay(ByVal section As String, ByVal specialtype As Int64) As DataSet
        Dim returnDataSet As DataSet = Nothing

        Try
            returnDataSet = LocalisationData.qryRENVATECLocalisation_ListSubsectionsByTypeAndSection( _
                                  section, specialtype, "tbLocalisationData")
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If (DataSetValid(returnDataSet) = True) Then
            Return returnDataSet
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' GetInheritedTranslation and ListLocalisationDataForDisplayEx treat Nothing as "this culture
    ''' has no parent" and stop walking upwards there.
    ''' </summary>
    Public Shared Function GetParentLocalisation(ByVal culture As String) As String
        Dim returnString As String = Nothing

        Try
            LocalisationData.qryRENVATECLocalisation_GetParentlocalisation(culture, returnString)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnString
    End Function

    ''' <summary>
    ''' Starts as "" rather than Nothing, so SetupLocalisation's Nothing check passes unless the
    ''' query itself sets Nothing.
    ''' </summary>
    Public Shared Function GetLocalisationRegion(ByVal culture As String) As String
        Dim returnRegion As String = ""

        Try
            LocalisationData.qryRENVATECLocalisation_GetLocalisationRegion(culture, returnRegion)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnRegion
    End Function

    ''' <summary>
    ''' Loads the rows for one culture, subsection and special type, then adds each row's value from
    ''' the parent culture. This lets an editor see what would show through if the row had no
    ''' translation of its own.
    ''' </summary>
    Public Shared Function ListLocalisationDataForDisplayEx(ByVal culture As String, _
                                                          ByVal subsection As String, ByVal specialtype As Int64) As DataSet
        Dim returnDataSet As DataSet = Nothing

        Try
            returnDataSet = LocalisationData.qryRENVATECLocalisation_GetSpecifiedLocalisationValuesSpecial( _
                                            culture, subsection, specialtype, "tbLocalisationData")
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If (DataSetValid(returnDataSet) = False) Then
            Return Nothing
        End If

        ' we need to cycle through the records and for each one, need to
        ' extract the matching record (culture, section, type, key) from
        ' the parent's translation pack, if any

        ' add a column to our table for the inherited value
        Dim returnTable As DataTable = returnDataSet.Tables(0)
        ' The column is added before the parent check. A returned data set therefore has
        ' "InheritedValues" even when it is left DBNull because there is no parent.
        Dim inheritedColumn As DataColumn = returnTable.Columns.Add("InheritedValues", GetType(String))
        inheritedColumn.AllowDBNull = True

        ' pass a reference to the parent's data 
        Dim inheritedCulture As String = GetParentLocalisation(culture)
        ' Or does not short-circuit, so both conditions are evaluated. An empty culture name also
        ' skips the inherited lookup.
        If (inheritedCulture Is Nothing Or culture = "") Then
            Return returnDataSet
        End If

        ' cycle through each row
        For index As Integer = 0 To returnTable.Rows.Count - 1
            ' Each row needs a "ResourceKey" column. CStr fails on DBNull, so a null key stops the
            ' loop with an exception.
            Dim dataRow As DataRow = returnTable.Rows(index)
            ' Goes through GetTranslationSpecial, so each parent value is cached, and a parent
            ' without a translation gives an empty string rather than DBNull.
            dataRow("InheritedValues") = GetTranslationSpecial(inheritedCulture, subsection, CStr(dataRow("ResourceKey")), specialtype)
        Next

        ' return the dataset
        Return returnDataSet
    End Function

    ''' <summary>
    ''' Unlike most methods here, this one has no policy handling, so any exception reaches the
    ''' caller.
    ''' </summary>
    Public Shared Sub UpdateLocalisationVersion()
        LocalisationData.qryRENVATECLocalisation_UpdateVersion()
    End Sub

    ''' <summary>
    ''' The cache is also cleared after the write, so that values another request cached from the
    ''' old data during the write are dropped too.
    ''' </summary>
    Public Shared Sub SetLocalisationValue(ByVal cultureCode As String, ByVal section As String, ByVal resourceType As String, ByVal resourceKey As String, ByVal resourceValue As String, ByVal specialtype As Int64)
        ' clear the cache if anything changes
        ClearResourceTranslationCache()

        Try
            LocalisationData.qryRENVATECLocalisation_SetLocalisationValueSpecial( _
                section, resourceType, cultureCode, resourceKey, resourceValue, specialtype)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ClearResourceTranslationCache()
    End Sub

    ''' <summary>
    ''' Changes only the comment data and does not clear the translation caches.
    ''' </summary>
    Public Shared Sub SetLocalisationDataComment(ByVal resourceType As String, ByVal resourceKey As String, ByVal comment As String, ByVal specialtype As Int64)
        Try
            LocalisationData.qryRENVATECLocalisation_SetLocalisationCommentSpecial( _
                resourceType, resourceKey, comment, specialtype)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Changes only the editability flag and does not clear the translation caches.
    ''' </summary>
    Public Shared Sub SetLocalisationDataEditability(ByVal resourceType As String, ByVal resourceKey As String, ByVal editability As Boolean, ByVal specialtype As Int64)
        Try
            LocalisationData.qryRENVATECLocalisation_SetLocalisationEditabilitySpecial( _
                resourceType, resourceKey, editability, specialtype)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when the query fails and the policy swallows the error.
    ''' </summary>
    Public Shared Function LocalisationHasNoChildren(ByVal localisationID As Int64) As Boolean
        Dim result As Boolean

        Try
            LocalisationData.qryRENVATECLocalisation_HasNoChildren(localisationID, result)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Deletes by id only. No child check is made here, so LocalisationHasNoChildren must be called
    ''' first where that matters.
    ''' </summary>
    Public Shared Sub DeleteByLocalisationID(ByVal localisationID As Int64)
        Try
            LocalisationData.qryRENVATECLocalisation_Delete(localisationID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' True means the insert reported a positive count. A zero count, or a failure that the policy
    ''' swallows, gives False.
    ''' </summary>
    Public Shared Function InsertCustomLocalisation(ByVal langName As String, _
                                                    ByVal langDescription As String, _
                                                    ByVal parent As Int64, _
                                                    ByVal region As String, _
                                                    ByVal shortDateFormat As String, _
                                                    ByVal longDateFormat As String) As Boolean
        Dim returnVal As Boolean

        Try
            returnVal = LocalisationData.qryRENVATECLocalisation_InsertCustom(langName, langDescription, parent, region, shortDateFormat, longDateFormat) > 0
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnVal
    End Function

    ''' <summary>
    ''' Returns True only when the name lookup yields rows. A swallowed failure falls through to
    ''' False.
    ''' </summary>
    Public Shared Function LocalisationNameExists(ByVal langName As String) As Boolean
        Try
            Return DataSetHasRows( _
                LocalisationData.qryRENVATECLocalisation_GetLocalisationByCultureName(langName, "tbLocalisation"))
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Builds a Localisation from the first matching row only, and returns Nothing when there is no
    ''' match.
    ''' </summary>
    Public Shared Function GetLocalisationByCultureName(ByVal cultureName As String) As Localisation
        Dim Result As Localisation = Nothing

        Try
            Using dataReader As IDataReader = LocalisationData.qryRENVATECLocalisation_GetLocalisationByCultureName_Reader(cultureName)
            If (dataReader.Read() = True) Then
                Result = New Localisation(dataReader, True)
            End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return Result
    End Function

#Region "runtime modifications to culture"

    ''' <summary>
    ''' Values are stored in the database as the special type and passed on with CLng or CInt.
    ''' TextTranslation (0) is the type the plain translation methods use.
    ''' </summary>
    Public Enum LocalisationType
        TextTranslation = 0
        DropDownListTranslation = 1     ' not yet localised
        FeeTranslation = 2
        FeeDescriptionTranslation = 3
        FeeTypeTranslation = 4
        DropDownListGroupTranslation = 5
        CalendarMonthTranslation = 6    ' not yet localised
        MenuSectionTranslation = 7
        MenuGroupTranslation = 8
        MenuItemTranslation = 9
        ReportFieldTranslation = 10
        ReferenceDataTranslation = 11   ' not yet localised
        DataDrivenMessages = 12
    End Enum

    ''' <summary>
    ''' A type with no detail row raises an ArgumentException. A row whose DefaultSubsection is
    ''' DBNull makes TryCast return Nothing, which callers treat as "no default subsection".
    ''' </summary>
    Public Shared Function DefaultSubsectionOfType(ByVal specialType As LocalisationType) As String
        Dim detailDS As DataSet = LocalisationData.qryRENVATECLocalisation_GetLocalisationTypeDetails(CLng(specialType), "tbLocalisationDataType")
        If (Not DataSetHasRows(detailDS)) Then
            Throw New ArgumentException(String.Format("Value was {0})", specialType), "specialType")
        End If

        ' GetFirstRow reads the first detail row, so only that row's DefaultSubsection counts.
        Return TryCast(GetFirstRow(detailDS).Item("DefaultSubsection"), String)

    End Function

    ''' <summary>
    ''' Same lookup as DefaultSubsectionOfType, but it raises a plain Exception on an unknown type
    ''' and reads DefaultSectionName.
    ''' </summary>
    Public Shared Function DefaultSectionOfType(ByVal SpecialType As LocalisationType) As String
        Dim detailDS As DataSet = LocalisationData.qryRENVATECLocalisation_GetLocalisationTypeDetails(CLng(SpecialType), "tbLocalisationDataType")
        If (Not DataSetHasRows(detailDS)) Then
            Throw New Exception("LocalisationService.DefaultSectionOfType : invalid translation type ID!")
        End If

        Return TryCast(GetFirstRow(detailDS).Item("DefaultSectionName"), String)

    End Function

    ''' <summary>
    ''' Returns every key-to-translation pair for a culture, and optionally a subsection, building
    ''' and caching it on first use. A Nothing subsection uses the bare culture as the key;
    ''' otherwise the key is "culture|subsection", for example "en-AU|cs".
    ''' </summary>
    Public Shared Function GetTranslationDictionary(ByVal culture As String, ByVal subsection As String) As IDictionary(Of String, String)

        Dim resultDictionary As IDictionary(Of String, String)
        ' The outer dictionary is created and stored only when the cache has none. Two requests
        ' arriving together may both create one, and the later insert replaces the earlier.
        Dim cultureDictionary As IDictionary(Of String, IDictionary(Of String, String)) = ServiceCache.GetResourceDictionary()
        If cultureDictionary Is Nothing Then
            cultureDictionary = New ThreadSafeDictionary(Of String, IDictionary(Of String, String))()
            ServiceCache.InsertResourceDictionary(cultureDictionary)
        End If

        Dim subSectionDictionary As IDictionary(Of String, String) = Nothing
        Dim cultureKey As String
        If (subsection Is Nothing) Then
            cultureKey = culture
        Else
            cultureKey = culture + "|" + subsection
        End If

        If cultureDictionary.TryGetValue(cultureKey, subSectionDictionary) Then
            resultDictionary = cultureDictionary(cultureKey)
        Else
            ' The dictionary is stored under the key after it is loaded. If the load fails
            ' and the policy swallows the error, the empty entry stays in the cache until
            ' ClearResourceTranslationCache runs.
            subSectionDictionary = New ThreadSafeDictionary(Of String, String)()

            ' Without a subsection, all values for the culture are loaded; with one, only that
            ' subsection.
            Dim dataSet As DataSet = Nothing

            Try
                If (subsection Is Nothing) Then
                    dataSet = LocalisationData.qryRENVATECLocalisation_GetCultureLocalisationValues(culture, "tbLocalisationData")
                Else

                    dataSet = LocalisationData.qryRENVATECLocalisation_GetSpecifiedLocalisationValues(culture, subsection, "tbLocalisationData")
                End If
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            ' When the data set is rejected, the empty dictionary is both returned and cached
            ' under the key.
            If (DataSetValid(dataSet) = False) Then
                resultDictionary = subSectionDictionary
            Else
                Dim resultTable As DataTable = dataSet.Tables(0)
                'standard of translation or none is returned
                For index As Integer = 0 To resultTable.Rows.Count - 1
                    Dim dataRow As DataRow = resultTable.Rows(index)
                    Try
                        ' Each value goes through GetTranslation with specialtype 0, so it is also
                        ' cached singly in the localisation cache. A missing translation is stored
                        ' as an empty string.
                        subSectionDictionary.Item(dataRow("ResourceKey").ToString()) = GetTranslation(culture, subsection, CStr(dataRow("ResourceKey")))
                    Catch ex As Exception
                        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                            Throw
                        End If
                    End Try
                Next

                resultDictionary = subSectionDictionary
            End If
            ' Stored by key assignment, so a dictionary built at the same time by another request
            ' is simply replaced.
            cultureDictionary(cultureKey) = subSectionDictionary

        End If

        Return resultDictionary

    End Function


    ''' <summary>
    ''' Perform a translation and automatically set resource type.
    ''' </summary>
    ''' <param name="resourceKey">String. The resource key or phrase to translate.</param>
    ''' <param name="resourceType">String. The resource type. Set to cs or art.</param>
    ''' <param name="defaultValue">String. The default value. Usually set to the same 
    ''' value as parameter resourceKey.</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function DataDrivenTranslation(ByVal resourceType As String, ByVal resourceKey As String, ByVal defaultValue As String) As String

        ' Uses the UI culture name and special type 0. The caller's defaultValue is returned, and
        ' cached, when no translation exists.
        Return GetTranslationEx(CurrentThread.CurrentUICulture.Name, resourceType, resourceKey, defaultValue, 0)

    End Function

    ''' <summary>
    ''' Perform a translation and force culture to the given culture.
    ''' MxLogin end-user culture switcher is based on this function.
    ''' </summary>
    ''' <param name="resourceKey">String. The resource key or phrase to translate.</param>
    ''' <param name="resourceType">String. The resource type. Set to cs or art.</param>
    ''' <param name="defaultValue">String. The default value. Usually set to the same 
    ''' value as parameter resourceKey.</param>
    ''' <param name="cultureCode">String. Forces the culture code the translation
    ''' will use.</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function DataDrivenTranslationForceCulture(ByVal resourceType As String, ByVal resourceKey As String, ByVal defaultValue As String, ByVal cultureCode As String) As String

        ' Same as DataDrivenTranslation, but with the caller's culture code in place of the UI
        ' culture.
        Return GetTranslationEx(cultureCode, resourceType, resourceKey, defaultValue, 0)

    End Function

    ''' <summary>
    ''' With no default, a missing translation becomes an empty string and a warning is written to
    ''' the trace.
    ''' </summary>
    Public Shared Function GetTranslation(ByVal cultureCode As String, ByVal resourceType As String, ByVal resourceKey As String) As String
        Return GetTranslationEx(cultureCode, resourceType, resourceKey, Nothing, 0)
    End Function

    ''' <summary>
    ''' Same call as GetTranslation, including the empty-string result on a miss.
    ''' </summary>
    Public Shared Function GetTranslationGlobal(ByVal cultureCode As String, ByVal resourceType As String, ByVal resourceKey As String) As String
        Return GetTranslationEx(cultureCode, resourceType, resourceKey, Nothing, 0)
    End Function

#Region "Special translation methods, not intended to be used by Code Snippets, recommended to be removed and replaced by OriginalValue approach"
    ''' <summary>
    ''' Uses the UI culture and the resource type as given. The enum goes through CInt and then
    ''' widens to Int64.
    ''' </summary>
    Public Shared Function GetTranslationSpecialCS(ByVal resourceType As String, ByVal resourceKey As String, ByVal specialType As LocalisationType) As String
        Return GetTranslationSpecial(CurrentThread.CurrentUICulture.Name, resourceType, resourceKey, CInt(specialType))
    End Function

    ' <summary>
    ' initially used by the agreement printing to get report field titles
    ' in the right language
    ' </summary>
    Public Shared Function GetTranslationSpecialCSART(ByVal resourceKey As String, ByVal specialtype As LocalisationType) As String
        ' The subsection comes from the type's details, not from the caller. A type without a
        ' default subsection raises an exception, and an unknown type raises an ArgumentException
        ' from DefaultSubsectionOfType.
        Dim subsection As String = DefaultSubsectionOfType(specialtype)
        If (subsection Is Nothing) Then
            Throw New Exception("GetTranslationSpecialCSART : missing resourceType!")
        End If

        ' Translates in the UI culture under the type's default subsection.
        Return GetTranslationSpecial(CurrentThread.CurrentUICulture.Name, subsection, resourceKey, CInt(specialtype))
    End Function
#End Region

    ''' <summary>
    ''' Gets a specific translation
    ''' </summary>
    ''' <param name="cultureCode"></param>
    ''' <param name="resourceType"></param>
    ''' <param name="resourceKey"></param>
    ''' <param name="specialType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTranslationSpecial(ByVal cultureCode As String, ByVal resourceType As String, ByVal resourceKey As String, ByVal specialType As Int64) As String
        ' Passes no default, so a miss gives an empty string plus a trace warning.
        Return GetTranslationEx(cultureCode, resourceType, resourceKey, Nothing, specialType)
    End Function

    ''' <summary>
    ''' Gets a specific translation
    ''' </summary>
    ''' <param name="cultureCode"></param>
    ''' <param name="resourceType"></param>
    ''' <param name="resourceKey"></param>
    ''' <param name="specialType">translation type index constant</param>
    ''' <param name="defaultValue">defaultValue to return if there is no such translation - doesn't create a translation</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTranslationSpecialWithDefault(ByVal cultureCode As String, ByVal resourceType As String, ByVal resourceKey As String, ByVal specialType As Int64, ByVal defaultValue As String) As String
        ' The default is used only when the data layer finds nothing. It is then cached under a
        ' key that leaves out the default, so a later call for the same key gets this first
        ' default whatever default it passes.
        Return GetTranslationEx(cultureCode, resourceType, resourceKey, defaultValue, specialType)
    End Function

    ''' <summary>
    ''' Every translation lookup ends here. The method returns the cached value if there is one;
    ''' otherwise it queries the data layer, falls back to the default or to an empty string, and
    ''' caches the answer. Because a miss is cached as well, later calls for the same key skip the
    ''' database until ClearResourceTranslationCache runs. The method never returns Nothing.
    ''' </summary>
    Private Shared Function GetTranslationEx(ByVal cultureCode As String, ByVal resourceType As String, ByVal resourceKey As String, ByVal defaultDataDrivenValue As String, ByVal specialtype As Int64) As String
        Dim result As String = ""
        ' Builds a key such as "en-AU|cs|Hello|0". A Nothing part joins as an empty string, so a
        ' call without a resource type produces "en-AU||Hello|0".
        Dim cultureCodeKey = cultureCode + "|" + resourceType + "|" + resourceKey + "|" + CStr(specialtype)
        Dim localisationCache As IDictionary(Of String, String) = ServiceCache.GetLocalisation()
        If localisationCache Is Nothing Then
            localisationCache = New ThreadSafeDictionary(Of String, String)()
            ServiceCache.InsertLocalisation(localisationCache)
        End If

        ' TryGetValue already fills result; the indexer then reads the same entry again.
        If localisationCache.TryGetValue(cultureCodeKey, result) Then
            Return localisationCache(cultureCodeKey)
        End If

        Try
            ' result is handed to the data layer, which may set it to Nothing when no translation
            ' exists. If the policy swallows a failure, result stays "" and that empty string is
            ' cached.
            LocalisationData.qryRENVATECLocalisation_GetTranslationSpecial(cultureCode, resourceType, resourceKey, specialtype, result)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Only Nothing triggers the fallback. An empty string from the data layer is kept as a
        ' real translation.
        If (result Is Nothing) Then
            If Not defaultDataDrivenValue Is Nothing Then
                result = defaultDataDrivenValue
            Else
                MxLogger.LogWarningToTrace(MxLogger.LogPriority.AboveNormal, "Localisation default missing: CultureCode: {0}, ResourceType: {1}, ResourceKey: {2}, SpecialType: {3}, DefaultDataDrivenValue is Nothing",
                                                cultureCode, resourceType, resourceKey, specialtype)
                result = String.Empty
            End If
        End If

        ' Written by key assignment, so a value stored by another request for the same key is
        ' overwritten with an equal result.
        localisationCache(cultureCodeKey) = result

        Return result
    End Function

    ''' <summary>
    ''' Not cached, and no default is applied. Nothing means this culture has no translation of its
    ''' own, which the editor helpers use to mark a value as inherited.
    ''' </summary>
    Private Shared Function GetTranslationAtThisLevel(ByVal cultureCode As String, ByVal subsection As String, ByVal resourceKey As String, ByVal specialType As Int64) As String
        Dim returnString As String = Nothing

        Try
            LocalisationData.qryRENVATECLocalisation_GetTranslationSpecialThisLevel(cultureCode, subsection, resourceKey, specialType, returnString)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnString

    End Function

    ''' <summary>
    ''' Returns Nothing only when the culture has no parent. Otherwise GetTranslationSpecial returns
    ''' at least an empty string, so callers can read Nothing as "this is the base translation".
    ''' </summary>
    Private Shared Function GetInheritedTranslation(ByVal cultureCode As String, ByVal subsection As String, ByVal resourceKey As String, ByVal specialType As Int64) As String
        ' the parent is defined as the rfc 1766 parent (atm)
        Dim inheritedCulture As String = GetParentLocalisation(cultureCode)
        If (inheritedCulture Is Nothing) Then
            Return Nothing
        End If

        ' The parent's value comes through the full cached lookup, not the this-level lookup.
        Return GetTranslationSpecial(inheritedCulture, subsection, resourceKey, specialType)
    End Function

    ''' <summary>
    ''' Empties both shared dictionaries in place rather than removing them from ServiceCache, so
    ''' any code still holding a reference also sees them empty.
    ''' </summary>
    Private Shared Sub ClearResourceTranslationCache()
        Dim localisationCache As IDictionary(Of String, String) = ServiceCache.GetLocalisation()
        If localisationCache IsNot Nothing Then
            localisationCache.Clear()
        End If

        Dim resourceDictionary As IDictionary(Of String, IDictionary(Of String, String)) = ServiceCache.GetResourceDictionary()
        If resourceDictionary IsNot Nothing Then
            resourceDictionary.Clear()
        End If
    End Sub

    <Obsolete("Use MxDataGrid")>
    Public Shared Sub LocaliseDataGridHeaders(ByVal resourceType As String, ByVal resourcetag As String, ByVal dg As System.Web.UI.WebControls.DataGrid)
        ' Each header is looked up under a key such as "Orders.DataGridHeader0" for the first
        ' column of tag "Orders". The current header text is the default, so untranslated headers
        ' keep their text.
        For index As Integer = 0 To dg.Columns.Count - 1
            dg.Columns(index).HeaderText = LocalisationService.DataDrivenTranslation(resourceType, _
                resourcetag + ".DataGridHeader" + CStr(index), dg.Columns(index).HeaderText)
        Next
    End Sub


#Region "methods and definitions supporting the localised data editor class"

    Public Shared Sub AddTranslationToTable_EditorClass(ByVal ds As DataSet, _
                                                 ByVal defaultValueColumn As String, _
                                                 ByVal translationTypeID As LocalisationType, _
                                                 ByVal prescribedSubsection As String, _
                                                 ByVal resourceKeyColumn As String, _
                                                 ByVal localisedValueColumnName As String, _
                                                 ByVal cultureCode As String)
        ' Passes no subsection column, so every row uses prescribedSubsection, or the type's
        ' default subsection when that is Nothing. The inherited-flag column is added as well.
        AddTranslationToTable(ds, defaultValueColumn, translationTypeID, Nothing, prescribedSubsection, resourceKeyColumn, localisedValueColumnName, cultureCode, True)
    End Sub

    ' version for the general case, where we just want default translations for all numbers etc.
    Public Shared Sub AddSimpleTranslationToTable(ByVal ds As DataSet, _
                                                 ByVal defaultValueColumn As String, _
                                                 ByVal translationTypeID As LocalisationType, _
                                                 ByVal resourceKeyColumn As String, _
                                                 ByVal localisedValueColumnName As String)
        ' Translates into the current UI culture under the type's default subsection, and adds no
        ' inherited-flag column.
        AddTranslationToTable(ds, defaultValueColumn, translationTypeID, Nothing, Nothing, resourceKeyColumn, localisedValueColumnName, CurrentThread.CurrentUICulture.Name, False)

    End Sub

    ' version for adding information that an editor could use to alter the translations themselves.

    ' adds in a localisedvaluecolumn that contains the translation
    ' adds in an inheritedTag column that flags absolute translations (no default values returned)
    Public Shared Sub AddTranslationToTable(ByVal ds As DataSet, _
                                                 ByVal defaultValueColumn As String, _
                                                 ByVal translationTypeID As LocalisationType, _
                                                 ByVal subsectionColumn As String, _
                                                 ByVal prescribedSubsection As String, _
                                                 ByVal resourceKeyColumn As String, _
                                                 ByVal localisedValueColumnName As String, _
                                                 ByVal targetCultureCode As String, _
                                                 ByVal addInheritedTag As Boolean)

        ' get the subsection info
        Dim detailDS As DataSet = LocalisationData.qryRENVATECLocalisation_GetLocalisationTypeDetails(CLng(translationTypeID), "tbLocalisationDataType")
        If (Not DataSetHasRows(detailDS)) Then
            Throw New Exception("LocalisationService.AddTranslationToTable : invalid translation type ID!")
        End If
        Dim detailDR As DataRow = GetFirstRow(detailDS)

        ' get the subsection name
        Dim dataSubsection As String = Nothing
        ' When a subsection column is given, dataSubsection stays Nothing and each row takes its
        ' subsection from that column instead.
        If (subsectionColumn Is Nothing) Then
            If (Not prescribedSubsection Is Nothing) Then
                dataSubsection = prescribedSubsection
            Else
                dataSubsection = CStr(detailDR("DefaultSubsection"))
            End If

            If (dataSubsection Is Nothing) Then
                Throw New Exception("LocalisationService.AddTranslationToTable : missing subsection info!")
            End If
        End If

        ' record that we want to add translations to
        Dim dataTable As DataTable = ds.Tables(0)

        ' add the columns for the translated values
        If (Not dataTable.Columns.Contains(localisedValueColumnName)) Then
            ' The translation column is added only when it is missing, so the same table can be
            ' passed again to refresh it.
            Dim col As DataColumn = dataTable.Columns.Add(localisedValueColumnName, Type.GetType("System.String"))
            col.AllowDBNull = True
        End If

        ' add the column for the inherited flag
        Dim inheritedTagColumnName As String = localisedValueColumnName + "_Inherited"
        ' This column is added with no existence check, and Columns.Add throws for a name the
        ' table already has. The table must not carry this column before the call.
        If (addInheritedTag = True) Then
            Dim col As DataColumn = dataTable.Columns.Add(inheritedTagColumnName, Type.GetType("System.Boolean"))
            col.AllowDBNull = True
        End If

        ' cycle through the records, adding the corresponding translation
        For index As Integer = 0 To dataTable.Rows.Count - 1
            'Init loop variables
            Dim dataRow As DataRow = dataTable.Rows(index)
            Dim targetValue As String
            Dim defaultValue As String
            Dim targetSubsection As String

            'Figure out which subsection to use for this entry
            targetValue = ""
            ' A per-row subsection column lets one table mix rows from several subsections.
            If (subsectionColumn Is Nothing) Then
                targetSubsection = dataSubsection
            Else
                targetSubsection = CStr(dataRow(subsectionColumn))
            End If

            'Figure out if the source column is null
            If (dataRow(defaultValueColumn) Is DBNull.Value) Then
                ' A DBNull source value becomes "", which is then the default passed to the
                ' lookup.
                defaultValue = ""
            Else
                defaultValue = CStr(dataRow(defaultValueColumn))
            End If

            'Add the target value into the table
            Try
                ' Because the row's own value is the default, an untranslated row shows its
                ' default, and that default is cached for the key. If the policy swallows an
                ' exception, targetValue stays "".
                targetValue = GetTranslationSpecialWithDefault(targetCultureCode, targetSubsection, CStr(dataRow(resourceKeyColumn)), CInt(translationTypeID), defaultValue)
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
            
            ' The translated value is written into the row even when the lookup failed, in which
            ' case it is "".
            dataRow(localisedValueColumnName) = targetValue

            If (addInheritedTag = True) Then
                ' True when the target culture has no translation of its own for the key, meaning
                ' the displayed value came from a parent or from the default.
                dataRow(inheritedTagColumnName) = (GetTranslationAtThisLevel(targetCultureCode, targetSubsection, CStr(dataRow(resourceKeyColumn)), CInt(translationTypeID)) Is Nothing)
            End If
        Next
    End Sub

    Public Shared Sub BindAvailableLocalisationsToDDL(ByVal localisationDDL As DropDownList)
        Dim ds As DataSet = ListTitlesForDisplay()

        With localisationDDL
            .DataTextField = "LongName"
            .DataValueField = "Title"
            .DataSource = ds
            ' Clearing the selection before binding stops an earlier selection from carrying over
            ' into the new items.
            .SelectedIndex = -1
            .DataBind()
        End With

        ' remember to ensure that we set the selected index as the user's culture
        Dim thisCulture As String = GetCurrentCulture().Name
        ' Items are compared with the UI culture name, case-sensitively. When none matches, the
        ' selection stays as DataBind left it.
        For index As Integer = 0 To localisationDDL.Items.Count - 1
            If (localisationDDL.Items(index).Value = thisCulture) Then
                localisationDDL.SelectedIndex = index
                Exit For
            End If
        Next

    End Sub

#End Region

#Region "methods to support the single object editor"

    ''' <summary>
    ''' The object's OriginalValue is the default, so an untranslated object gets its original text
    ''' back in TranslatedValue.
    ''' </summary>
    Public Shared Sub AddTranslationToObject(ByVal candidate As ITranslatable, ByVal type As LocalisationType)
        candidate.TranslatedValue = LocalisationService.GetTranslationSpecialWithDefault(CurrentThread.CurrentUICulture.Name, candidate.ResourceType, candidate.ResourceKey, CInt(type), candidate.OriginalValue)
    End Sub
    ''' <summary>
    ''' Each control may be Nothing and is then skipped. The subsection comes from the type, or from
    ''' resourceType when the type has none. An unknown type raises an ArgumentException from
    ''' DefaultSubsectionOfType before any fallback.
    ''' </summary>
    Public Shared Sub PopulateSingleLocalisationEditControls(ByVal specialtype As LocalisationType, ByVal resourceKey As String, ByVal resourceType As String, ByVal cultureCode As String, ByVal inheritedValueLabel As Label, ByVal inheritedDisplayTag As Label, ByVal thislevelTextbox As TextBox)

        ' get subsection
        Dim subsection As String = DefaultSubsectionOfType(specialtype)
        ' Note that this line assigns resourceType itself, so the second check below fails only
        ' when both the type default and resourceType are Nothing.
        If (subsection Is Nothing) Then
            subsection = resourceType           ' allows use of type to set subsection for data without pre-existing types
        End If
        If (subsection Is Nothing) Then
            Throw New ArgumentException("PopulateSingleLocalisationEditControls : given resourcetype is null and the localisation type does not have a default resource type", "resourceType")
        End If

        ' get translation
        Dim thisLevelTranslation As String = GetTranslationAtThisLevel(cultureCode, subsection, resourceKey, CInt(specialtype))

        ' populate direct data
        If (Not thislevelTextbox Is Nothing) Then
            ' Nothing from the this-level lookup shows as an empty textbox, so an empty box can
            ' mean either no own translation or an empty one.
            If (thisLevelTranslation Is Nothing) Then
                thislevelTextbox.Text = ""
            Else
                thislevelTextbox.Text = thisLevelTranslation
            End If
        End If

        ' populate inherited info
        If (Not inheritedDisplayTag Is Nothing) Then
            ' The tag is visible only while the culture has no translation of its own.
            inheritedDisplayTag.Visible = (thisLevelTranslation Is Nothing)
        End If
        If (Not inheritedValueLabel Is Nothing) Then
            ' must decide whether a translation is being displayed, and its colour
            Dim inheritedTranslation As String = GetInheritedTranslation(cultureCode, subsection, resourceKey, CInt(specialtype))
            ' GetInheritedTranslation returns Nothing only when the culture has no parent, so the
            ' disabled label marks the root of the culture chain.
            If (inheritedTranslation Is Nothing) Then
                inheritedValueLabel.Text = "none : you are editing the base translation"
                inheritedValueLabel.Enabled = False
            Else
                inheritedValueLabel.Text = inheritedTranslation
                inheritedValueLabel.Enabled = True
            End If
        End If

    End Sub

    ' in the event that a the textbox is empty on update, an empty translation will be set
    Public Shared Sub UpdateFromSingleLocalisationEditControls(ByVal specialtype As LocalisationType, ByVal section As String, _
                                                                    ByVal resourceKey As String, ByVal resourceType As String, _
                                                                    ByVal cultureCode As String, ByVal inheritedDisplayTag As Label, _
                                                                    ByVal thislevelTextbox As TextBox)

        ' determine the translation value
        Dim translation As String = Nothing
        ' Empty text is saved as Nothing, not as "". thislevelTextbox must not be Nothing, because
        ' it is read here and written back at the end.
        If (thislevelTextbox.Text <> "") Then
            translation = thislevelTextbox.Text
        End If

        ' determine the correct subsection
        Dim subsection As String = DefaultSubsectionOfType(specialtype)
        ' Same subsection fallback as PopulateSingleLocalisationEditControls, but the failure
        ' raises a plain Exception.
        If (subsection Is Nothing) Then
            subsection = resourceType               ' allows use of type to set subsection for data without pre-existing types
        End If
        If (subsection Is Nothing) Then
            Throw New Exception("UpdateFromSingleLocalisationEditControls : missing resourceType!")
        End If

        ' determine the correct section data, which will default to the populating data's section if no default subsection is set
        Dim sectionName As String = DefaultSectionOfType(specialtype)
        ' The type's default section wins, and the caller's section is used only when the type has
        ' none.
        If (sectionName Is Nothing) Then
            sectionName = section
        End If
        If (sectionName Is Nothing) Then
            Throw New Exception("UpdateFromSingleLocalisationEditControls : missing section name!")
        End If

        ' update the translation
        SetLocalisationValue(cultureCode, sectionName, subsection, resourceKey, translation, CInt(specialtype))

        ' read back the data to reflect what was perhaps a change in value, but no change in the inherited flag
        ' populate direct data
        Dim translated As String = GetTranslationAtThisLevel(cultureCode, subsection, resourceKey, CInt(specialtype))
        ' Reads back the stored value through the uncached lookup, so the textbox reflects the
        ' database after SetLocalisationValue has cleared the caches.
        thislevelTextbox.Text = translated

        ' populate inherited info
        If (Not inheritedDisplayTag Is Nothing) Then
            If (translated Is Nothing) Then
                inheritedDisplayTag.Visible = True
            Else
                inheritedDisplayTag.Visible = False
            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Returns the data layer's result, or -1 when the policy swallows a failure. This method does
    ''' not clear the translation caches.
    ''' </summary>
    Public Shared Function InsertLocalisationByValue(ByVal cultureCode As String, ByVal defaultValue As String, ByVal localisedValue As String, ByVal section As String, ByVal resourceType As String, ByVal specialType As Int64) As Int32
        Dim dbResponse As Int32 = -1

        Try
            dbResponse = LocalisationData.qryRENVATECLocalisation_InsertByValue(cultureCode, defaultValue, localisedValue, section, resourceType, specialType)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return dbResponse

    End Function

    ''' <summary>
    ''' Create a new translation with the given values
    ''' </summary>
    ''' <param name="section"></param>
    ''' <param name="resourceType"></param>
    ''' <param name="resourceKey"></param>
    ''' <param name="defaultValue"></param>
    ''' <param name="specialType"></param>
    ''' <returns></returns>
    ''' <remarks>ResourceKey cannot already exist</remarks>
    Public Shared Function CreateDefaultTranslationGeneric(ByVal section As String, ByVal resourceType As String, ByVal resourceKey As String, ByVal defaultValue As String, ByVal specialType As Int64) As Int32
        ' Starts at -1, which is also the result when the policy swallows a failure.
        Dim dbResponse As Int32 = -1

        Try
            dbResponse = LocalisationData.qryRENVATECLocalisation_CreateDefaultTranslationGeneric(section, resourceType, resourceKey, defaultValue, specialType)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return dbResponse

    End Function

    ''' <summary>
    ''' Returns the data layer's result, or -1 on a swallowed failure. Like
    ''' InsertLocalisationByValue, it leaves the translation caches untouched.
    ''' </summary>
    Public Shared Function UpdateLocalisationByValue(ByVal cultureCode As String, ByVal defaultValue As String, ByVal localisedValue As String, ByVal section As String, ByVal resourceType As String, ByVal specialType As Int64) As Int32
        Dim dbResponse As Int32 = -1

        Try
            dbResponse = LocalisationData.qryRENVATECLocalisation_UpdateByValue(cultureCode, defaultValue, localisedValue, section, resourceType, specialType)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return dbResponse

    End Function

    ''' <summary>
    ''' Reads the short date pattern of the UI culture, and then applies the reversed-month check
    ''' against CurrentCulture. The two thread cultures may therefore affect one result.
    ''' </summary>
    Public Shared Function GetLocalisedDateFormat() As String
        ' As a side effect, a neutral UI culture on the thread is replaced by its specific
        ' culture, and that change outlasts this call.
        If CurrentThread.CurrentUICulture.IsNeutralCulture Then
            CurrentThread.CurrentUICulture = CultureInfo.CreateSpecificCulture(CurrentThread.CurrentUICulture.ToString())
        End If

        ' Slashes become dashes, so a pattern such as "d/MM/yyyy" turns into "d-MM-yyyy".
        Dim dateTimeFormat As String = CurrentThread.CurrentUICulture.DateTimeFormat.ShortDatePattern.Replace("/", "-")


        ' Any run of d becomes "dd" and any run of M becomes "MMM", so "d-MM-yyyy" ends as
        ' "dd-MMM-yyyy". A day-name run such as "dddd" is also collapsed to "dd", and the
        ' case-sensitive patterns leave "yyyy" alone.
        dateTimeFormat = Regex.Replace(dateTimeFormat, "[d]+", "dd")
        dateTimeFormat = Regex.Replace(dateTimeFormat, "[M]+", "MMM")

        ' The configured list is split on commas without trimming, so its entries must be
        ' lowercase culture names with no spaces to match. A match turns "dd-MMM-yyyy" into
        ' "dd-MM-yyyy".
        If ConfigurationService.GetConfigurationString(ConfigurationEnum.ReversedMonthCultures).Split(","c).
            Contains(CurrentThread.CurrentCulture.Name.ToLower()) Then
            dateTimeFormat = dateTimeFormat.Replace("MMM", "MM")
        End If

        Return dateTimeFormat
    End Function

    ''' <summary>
    ''' Appends a 12-hour time with an AM/PM designator, for example "dd-MMM-yyyy hh:mm:ss tt".
    ''' </summary>
    Public Shared Function GetLocalisedDateTimeFormat() As String
        Return GetLocalisedDateFormat() & " hh:mm:ss tt"
    End Function

    ''' <summary>
    ''' The pattern comes from the UI culture, but ToString with no provider takes month names and
    ''' designators from CurrentCulture.
    ''' </summary>
    Public Shared Function GetLocalisedDateTimeText(ByVal d As DateTime) As String
        Return d.ToString(GetLocalisedDateTimeFormat())
    End Function

    ''' <summary> Provides the date portion of a date as a string, in current culture's locale date format.
    ''' </summary>
    ''' <param name="d">The input date.</param>
    ''' <returns>Returns the date portion of d, as a string.</returns>
    Public Shared Function GetLocalisedDateText(ByVal d As DateTime) As String
        ' Same mix of cultures as GetLocalisedDateTimeText, without the time part.
        Return d.ToString(GetLocalisedDateFormat())
    End Function

#End Region


End Class
