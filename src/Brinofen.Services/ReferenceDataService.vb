Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data

''' <summary>
''' Small lookup lists (value and name) shown in pick lists. Each list is loaded once and kept,
''' under its ReferenceCacheKey, in the one reference data dictionary of ServiceCache; a change to
''' the underlying data clears its key.
''' </summary>
Public Class ReferenceDataService

    ''' <summary>
    ''' Each member's name, through ToString, is the string key in the shared dictionary, so
    ''' renaming a member changes its cache key.
    ''' </summary>
    Public Enum ReferenceCacheKey
        AbsenceReason
        AdjustmentReason
        Brand
        EditedPunchReason
        Entity
        ForecastRules
        HowHeardAbout
        Nationality
        OrderCategory
        OrderClass
        PettyCashReimburseDepartment
        PettyCashReimburseSubject
        UnitOfMeasure
        Vendor
    End Enum

    ''' <summary>
    ''' Creates and registers the shared dictionary on first use, or again after ServiceCache has
    ''' lost it.
    ''' </summary>
    Private Shared Function Lists() As ThreadSafeDictionary(Of String, ReferenceDataList)
        Dim cache As ThreadSafeDictionary(Of String, ReferenceDataList) = ServiceCache.GetReferenceData()
        If cache Is Nothing Then
            cache = New ThreadSafeDictionary(Of String, ReferenceDataList)
            ServiceCache.InsertReferenceData(cache)
        End If
        Return cache
    End Function

    ''' <summary>The list under the key, loaded by getList when it is not held or when refresh is set.</summary>
    Public Shared Function GetReferenceData(ByVal getList As Func(Of ReferenceDataList), ByVal key As ReferenceCacheKey, ByVal refresh As Boolean) As ReferenceDataList
        Dim cache = Lists()
        Dim list As ReferenceDataList = Nothing
        ' When refresh is set, getList runs even if the key is already held, and the new list
        ' replaces the held one through MergeSafe.
        If refresh OrElse Not cache.TryGetValue(key.ToString(), list) Then
            list = getList()
            cache.MergeSafe(key.ToString(), list)
        End If
        Return list
    End Function

    Public Shared Sub ClearCache(ByVal key As ReferenceCacheKey)
        ' Removing the key makes the next GetReferenceData call for it reload through its getList.
        Lists().Remove(key.ToString())
    End Sub

    Private Shared Function Load(ByVal reader As IDataReader) As ReferenceDataList
        ' The reader passed in is disposed once the list has been built from it.
        Using reader
            Return New ReferenceDataList(reader)
        End Using
    End Function

    Private Shared Function NameFor(ByVal list As ReferenceDataList, ByVal value As Long) As String
        ' Each entry's Value is converted with CLng before comparing. The first match wins, and no
        ' match gives an empty string.
        Dim item As ReferenceData = list.FirstOrDefault(Function(i) CLng(i.Value) = value)
        Return If(item Is Nothing, String.Empty, item.Name)
    End Function

    Public Shared Function GetNationalities() As ReferenceDataList
        ' Loaded from the database on every call; this list is not kept in the cache.
        Return Load(ReferenceDataData.qryMMSReferenceData_ListNationalities_Reader())
    End Function

    Public Shared Function GetAllBrands() As ReferenceDataList
        Return GetReferenceData(Function() Load(ReferenceDataData.qryMMSReferenceData_ListBrands_Reader()), ReferenceCacheKey.Brand, False)
    End Function

    Public Shared Function GetAbsenceReason() As ReferenceDataList
        Return GetReferenceData(Function() Load(ReferenceDataData.qryMMSReferenceData_ListAbsenceReasons_Reader()), ReferenceCacheKey.AbsenceReason, False)
    End Function

    Public Shared Function GetEntity() As ReferenceDataList
        Return GetReferenceData(Function() Load(ReferenceDataData.qryMMSReferenceData_ListEntities_Reader()), ReferenceCacheKey.Entity, False)
    End Function

    Public Shared Function GetVendorName(ByVal vendorId As Long) As String
        ' The vendor list is cached under Vendor, so later lookups scan the held list without a
        ' query.
        Return NameFor(GetReferenceData(Function() Load(ReferenceDataData.qryMMSReferenceData_ListVendors_Reader()), ReferenceCacheKey.Vendor, False), vendorId)
    End Function

    Public Shared Function GetOrderClassText(ByVal orderClassId As Integer) As String
        ' The Integer id widens to Long for NameFor's comparison.
        Return NameFor(GetReferenceData(Function() Load(ReferenceDataData.qryMMSReferenceData_ListOrderClasses_Reader()), ReferenceCacheKey.OrderClass, False), orderClassId)
    End Function

    Public Shared Function GetEditedPunchReasonText(ByVal editedPunchReasonID As Long) As String
        Return NameFor(GetReferenceData(Function() Load(ReferenceDataData.qryMMSReferenceData_ListEditedPunchReasons_Reader()), ReferenceCacheKey.EditedPunchReason, False), editedPunchReasonID)
    End Function

    ''' <summary>The ID of the adjustment reason with the name (any case); Long.MinValue when there is none.</summary>
    Public Shared Function GetAdjustmentReasonID(ByVal reason As String) As Long
        Dim list = GetReferenceData(Function() Load(ReferenceDataData.qryMMSReferenceData_ListAdjustmentReasons_Reader()), ReferenceCacheKey.AdjustmentReason, False)
        ' Names are compared ordinal and case-insensitive, and the first match is used.
        Dim item As ReferenceData = list.FirstOrDefault(Function(i) String.Equals(i.Name, reason, StringComparison.OrdinalIgnoreCase))
        Return If(item Is Nothing, Long.MinValue, CLng(item.Value))
    End Function

    ''' <summary>How customers heard about the scheme, by ID.</summary>
    Public Shared Function GetHowHeardAbout() As Dictionary(Of Integer, String)
        Dim list = GetReferenceData(Function() Load(ReferenceDataData.qryMMSReferenceData_ListHowHeardAbout_Reader()), ReferenceCacheKey.HowHeardAbout, False)
        ' ToDictionary throws if two entries share the same integer value.
        Return list.ToDictionary(Function(i) CInt(i.Value), Function(i) i.Name)
    End Function

End Class
