' Manages unit-of-measure conversion records and converts quantities between units using those
' records. Insert, update and delete go to the data layer and then drop both unit caches, so later
' lookups reload current rates. GetConversion keeps a shared cache of multipliers keyed by the
' from and to unit codes, filled on demand from the database or in bulk by UpdateConversionCache.
' ConvertUnit and ConvertQuantity build on GetConversion, while GetConversionRate reads stored
' rows directly and reports whether to multiply or divide. Most data calls pass exceptions to the
' "Service Policy" handler, which decides whether they are rethrown.
Option Strict On
Option Explicit On
Imports Brinofen.BusinessObjects
Imports System.Data.SqlClient
Imports RENVATEC.Utilities
Imports Brinofen.Inventory.Services.Interfaces
Imports Brinofen.Inventory.BusinessObjects

Public Class UnitService

    ''' <summary>
    ''' Tells a caller of GetConversionRate how to apply the returned rate. None is the value left
    ''' in place when no conversion row is found.
    ''' </summary>
    Enum ConversionMethod
        None = 0
        Divide = 1
        Multiply = 2
    End Enum

    ''' <summary>
    ''' Drops both the unit list and the conversion cache. GetConversion then builds a new empty
    ''' cache on its next call and reloads each pair from the database.
    ''' </summary>
    Private Shared Sub ClearUnitCache()
        ServiceCache.RemoveUnitsOfMeasure()
        ServiceCache.RemoveUnitOfMeasureConversions()
    End Sub
    Public Shared Function Update(ByVal sUnitID As Long, ByVal fConversionRate As Double, ByVal fRoundTo_qty As Double, ByVal mRoundTo_amt As Double, ByVal sRemark As String) As Integer

        ' Stays -1 if the data call fails and the exception policy does not rethrow.
        Dim iReturn As Integer = -1

        Try
            iReturn = Brinofen.Data.UnitData.qryRENVATECUnit_Update(sUnitID, fConversionRate, fRoundTo_qty, mRoundTo_amt, sRemark, , , False)
            ' Runs only after the update succeeds, so cached multipliers never outlive a changed
            ' rate.
            ClearUnitCache()
        Catch ex As Exception
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        Return iReturn

    End Function
    Public Shared Function CheckConversionValid(ByVal unit1 As String, ByVal unit2 As String) As Boolean

        ' Treats a missing unit on either side as compatible, so only two named, different units
        ' are checked against stored rows.
        If unit1 = "" OrElse unit2 = "" Then
            Return True
        End If

        ' Matches ignoring case, so "KG" and "kg" need no conversion row.
        If String.Compare(unit1, unit2, True) = 0 Then
            Return True
        End If

        ' A conversion stored in either direction counts, since a reverse rate can be applied by
        ' dividing.
        If CheckConversionExists(unit1, unit2) Then
            Return True
        End If

        Return CheckConversionExists(unit2, unit1)

    End Function
    Public Shared Function CheckConversionExists(ByVal unitFrom As String, ByVal unitTo As String) As Boolean
        ' Checks one direction only: a row stored from unitTo to unitFrom does not count.
        If ServicesUtility.DataSetHasRows(Brinofen.Data.UnitData.qryRENVATECUnit_GetByFromTo(unitFrom, unitTo, "tbUnit")) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Sub DeleteUnit(ByVal unitID As Long)

        ' Has no exception handling, so a failed delete propagates and the cache is not cleared.
        Data.UnitData.qryRENVATECUnit_Delete(unitID)
        ClearUnitCache()

    End Sub
    Public Shared Function ListAll() As DataSet

        Dim ds As DataSet = Nothing

        Try
            ds = Brinofen.Data.UnitData.qryRENVATECUnit_ListAll
        Catch ex As Exception
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        ' A result that fails the validity check becomes Nothing rather than an empty DataSet.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    Public Shared Function InsertUnit(ByVal sFromUnit_cd As String, ByVal sToUnit_cd As String, ByVal fConversionRate As Double) As Integer

        ' Stays -1 if the insert fails and the exception policy does not rethrow.
        Dim iReturn As Integer = -1

        Try
            iReturn = Brinofen.Data.UnitData.qryRENVATECUnit_Insert(sFromUnit_cd, sToUnit_cd, fConversionRate)
            ClearUnitCache()
        Catch ex As Exception
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return iReturn

    End Function

    Public Shared Function ListByUnit(ByVal unit As String) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ds = Brinofen.Data.UnitData.qryRENVATECUnit_ListByUnit(unit)
        Catch ex As Exception
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function
    Public Shared Function GetValidUnitsForItem(ByVal itemID As Long, ByVal itemType As String) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ds = Brinofen.Data.UnitData.qryRENVATECUnit_ValidUnitsForItem(itemID, itemType)
        Catch ex As Exception
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    Public Shared Function GetByFromTo(ByVal fromUnit As String, ByVal toUnit As String, Optional ByVal transaction As SqlTransaction = Nothing) As DataRow

        Dim ds As DataSet = Nothing
        Try
            ds = Data.UnitData.qryRENVATECUnit_GetByFromTo(fromUnit, toUnit, , , transaction)
        Catch ex As Exception
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        ' Only the first matching row is used when several exist.
        Return ServicesUtility.GetFirstRow(ds)

    End Function

    Public Shared Function GetConversionRate(ByVal fromUnit As String, ByVal toUnit As String, ByRef rate As Double, ByRef instruction As UnitService.ConversionMethod, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        ' Outputs are reset first, so a False result always leaves rate 0 and instruction None.
        instruction = ConversionMethod.None
        rate = 0
        ' Units matching without regard to case convert at rate 1 with no database lookup.
        If fromUnit.ToUpper = toUnit.ToUpper Then
            instruction = ConversionMethod.Multiply
            rate = 1
            Return True
        End If
        Dim dr As DataRow = GetByFromTo(fromUnit, toUnit, transaction)
        If dr Is Nothing Then
            ' Falls back to the reverse row. For example, asking B to A when only an A-to-B row
            ' with rate 1000 exists gives Divide and 1000, so 5000 B become 5 A.
            dr = GetByFromTo(toUnit, fromUnit, transaction)
            If dr Is Nothing Then
                Return False
            Else
                instruction = ConversionMethod.Divide
            End If
        Else
            instruction = ConversionMethod.Multiply
        End If
        ' Reads the rate from whichever row matched. Whether to multiply or divide is told only by
        ' instruction.
        rate = MxDataUtility.DoubleValue(dr.Item("fConversionRate"))
        Return True

    End Function
    ''' <summary>
    ''' Converts a given quantity of a measurement from one unit of measurement to another.
    ''' </summary>
    ''' <param name="fromUnit">The unit of measurement that the supplied quanitity is currently recorded as.</param>
    ''' <param name="toUnit">The unit of measurement that the result should be converted to.</param>
    ''' <param name="fromQuantity">The source quantity to be converted.</param>
    ''' <param name="toQuantity">An output parameter in which the resulting quantity of 'toUnit' will be stored.</param>
    ''' <returns>True if the conversion was successful, False otherwise.</returns>
    Public Shared Function ConvertUnit(ByVal fromUnit As String, ByVal toUnit As String, ByVal fromQuantity As Double, ByRef toQuantity As Double, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean

        ' Zeroed first, so every False return leaves toQuantity at 0.
        toQuantity = 0
        If String.IsNullOrEmpty(fromUnit) OrElse String.IsNullOrEmpty(toUnit) Then
            Return False
        End If
        ' This check is case-sensitive. Units that differ only in case still reach GetConversion,
        ' which returns 1 for them.
        If fromUnit = toUnit Then
            toQuantity = fromQuantity
            Return True
        End If
        Dim multiplier As Double?
        multiplier = GetConversion(fromUnit, toUnit, transaction)
        ' A missing multiplier and a zero multiplier both count as failure. Otherwise every result
        ' would be 0.
        If Not multiplier.HasValue OrElse multiplier.Value = 0 Then
            Return False
        End If
        ' Always multiplies, so the stored or cached value must already be the from-to factor. For
        ' example, 5 units at multiplier 2.5 give 12.5.
        toQuantity = fromQuantity * multiplier.Value
        Return True

    End Function

    Public Shared Function ConvertQuantity(ByVal fromUnit As String, ByVal toUnit As String, ByVal qty As Double, Optional ByVal transaction As SqlTransaction = Nothing) As Double
        Dim retVal As Double
        ' The success flag is dropped. A failed conversion returns 0, which looks the same as a
        ' real zero quantity.
        ConvertUnit(fromUnit, toUnit, qty, retVal, transaction)
        Return retVal
    End Function

    Public Shared Function GetConversion(ByVal fromUnit As String, ByVal toUnit As String, Optional ByVal transaction As SqlTransaction = Nothing) As Double?
        Dim value As Double?
        Try
            ' A Nothing unit makes ToUpper throw here. The error goes to the exception policy, and
            ' if it is not rethrown the method returns Nothing.
            If fromUnit.ToUpper = toUnit.ToUpper Then Return 1
            ' The key keeps the units' original case, so "KG" to "LB" and "kg" to "lb" are cached
            ' as separate entries.
            Dim key As String = String.Format("{0}:<>:{1}", fromUnit, toUnit)
            Dim conversions = ServiceCache.GetUnitOfMeasureConversions()
            If conversions Is Nothing Then
                conversions = New Common.ThreadSafeDictionary(Of String, Double?)
                ' The new dictionary is registered at once with a fixed 60-minute expiry and no
                ' sliding renewal.
                ServiceCache.InsertUnitOfMeasureConversions(conversions, Nothing, DateTime.UtcNow.AddMinutes(60), System.Web.Caching.Cache.NoSlidingExpiration)
            End If
            If Not conversions.TryGetValue(key, value) Then
                ' A Nothing result is cached too. TryGetValue then succeeds for that key, so pairs
                ' without a conversion are not queried again until the cache is cleared or
                ' expires.
                value = Data.UnitData.qryRENVATECUnit_GetConversion_Scalar(fromUnit, toUnit, transaction)
                conversions(key) = value
            End If
        Catch ex As Exception
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        Return value
    End Function

    ''' <summary>
    ''' Updates the unit of measurement conversion cache.
    ''' </summary>
    ''' <param name="conversions">The conversions to apply to the cache.</param>
    Public Shared Sub UpdateConversionCache(ByVal conversions As ICollection(Of UOMConversion))
        ' Null or empty input leaves the cache untouched, including its expiry time.
        If conversions IsNot Nothing AndAlso conversions.Count <> 0 Then
            Dim cache As IDictionary(Of String, Double?) = ServiceCache.GetUnitOfMeasureConversions
            If (cache Is Nothing) Then
                ' Starts a new cache when none is stored. It holds only the supplied entries until
                ' GetConversion adds more.
                cache = New Common.ThreadSafeDictionary(Of String, Double?)
            End If
            For Each conversion In conversions
                Dim key As String = String.Format("{0}:<>:{1}", conversion.sFromUnit_cd, conversion.sToUnit_cd)
                ' Double.MinValue marks a pair with no conversion. It is stored as Nothing so
                ' GetConversion reports no conversion without querying.
                If conversion.fConversionRate = Double.MinValue Then
                    cache(key) = Nothing
                Else
                    cache(key) = conversion.fConversionRate
                End If
            Next
            ' Reinserting resets the absolute expiry to one hour from now, even when the existing
            ' cache object was updated in place.
            ServiceCache.InsertUnitOfMeasureConversions(cache, Nothing, DateTime.UtcNow.AddHours(1), System.Web.Caching.Cache.NoSlidingExpiration)
        End If
    End Sub

    Public Shared Function ListByFromUnitAndToUnit(ByVal unitFrom As String, ByVal unitTo As String, Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.UOMConversion
        Dim uomConversion As BusinessObjects.UOMConversion = Nothing

        Try
            Using dr As IDataReader = Brinofen.Data.UnitData.qryRENVATECUnit_ListByFromUnitAndToUnit_Reader(unitFrom, unitTo, transaction)
                ' Reads only the first record. The result stays Nothing when the reader has no
                ' rows.
                If dr.Read() Then
                    uomConversion = New BusinessObjects.UOMConversion(dr, True)
                End If
            End Using
        Catch ex As Exception
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        Return uomConversion
    End Function

    Public Shared Function GetConvertibleUnitsForItem(itemId As Long) As BusinessObjects.UnitOfMeasureList
        ' CInt throws OverflowException for item IDs beyond the Integer range.
        Dim ds As DataSet = ItemService.ListInventoryUnit(CInt(itemId))
        Dim unitId As Integer = 0
        If (ds.Tables(0).Rows.Count > 0) Then
            ' Unit 0 is passed on when the item has no inventory-unit row.
            unitId = CInt(ds.Tables(0).Rows(0).Item("UnitOfMeasureID"))
        End If
        Return UnitOfMeasureService.GetConvertibleUnits(unitId)
    End Function

    Public Shared Function GetConvertibleUnitsForIngredientType(ingredientTypeId As Integer) As BusinessObjects.UnitOfMeasureList
        ' The ingredient type is not used: every unit of measure is returned.
        Return UnitOfMeasureService.GetAllUnitOfMeasure()
    End Function
End Class
