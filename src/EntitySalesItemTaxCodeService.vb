' Reads and changes each entity's sales item tax codes through EntitySalesItemData and returns
' rates as Doubles. Tax code writes then clear the whole entity sales item cache kept by
' EntitySalesItemService, so later cached lookups re-read the changed rates. GetTaxRateFromCache
' checks that shared cache first. On a miss it falls back to the service-type or plain database
' lookup and stores the result when a cache exists. Exceptions go through the Service Policy and
' are rethrown when it asks for that.
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


Public Class EntitySalesItemTaxCodeService

    Public Shared Function AddTaxCode(ByVal entityID As Integer, ByVal taxCodeID As String, ByVal salesItemIDString As String, ByVal deleteAll As Integer, ByVal ServiceTypeID As Integer) As Integer

        Dim returnCode As Integer = -1
        Try
            returnCode = EntitySalesItemData.qryRENVATECEntitySalesItemTaxCode_AddTaxCode(entityID, taxCodeID, salesItemIDString, deleteAll, ServiceTypeID, Nothing, 0, False)
            ' Calling with no sales item id removes the entire cache entry, because
            ' salesItemIDString can name any number of items.
            EntitySalesItemService.ClearEntitySalesItemCache()
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    Public Shared Function AlterTaxCode(ByVal entityID As Integer, ByVal taxCodeID As String) As Integer

        Dim returnCode As Integer = -1
        Try
            returnCode = EntitySalesItemData.qryRENVATECEntitySalesItemTaxCode_AlterTaxCode(entityID, taxCodeID, Nothing, 0, False)
            EntitySalesItemService.ClearEntitySalesItemCache()
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    Public Shared Function GetTaxRate(ByVal entityID As Long, ByVal salesItemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Double

        Dim ds As DataSet = Nothing
        Dim dr As DataRow
        Dim taxRate As Double = 0.0

        Try
            ds = EntitySalesItemData.qryRENVATECEntitySalesItemTaxCode_GetTotalTax(entityID, salesItemID, "table0", Nothing, transaction, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' A missing first row gives 0.0. This also happens when the policy swallowed a query
        ' exception and ds stayed Nothing.
        dr = ServicesUtility.GetFirstRow(ds)
        If dr Is Nothing Then
            Return taxRate
        End If

        taxRate = RENVATEC.Utilities.MxDataUtility.DoubleValue(dr("Tax"), 0.0)
        ' Double.MinValue is turned into 0.0, so callers never get it as a rate.
        If taxRate = Double.MinValue Then
            taxRate = 0.0
        End If

        Return taxRate

    End Function

    Public Shared Function GetTaxRateByServiceType(ByVal entityID As Long, ByVal salesItemID As Long, ByVal serviceTypeID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Double

        Dim ds As DataSet = Nothing
        Dim dr As DataRow
        Dim taxRate As Double = 0.0

        Try
            ds = EntitySalesItemData.qryRENVATECEntitySalesItemTaxCode_GetTotalTaxByServiceType(entityID, salesItemID, serviceTypeID, "table0", Nothing, transaction, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        dr = ServicesUtility.GetFirstRow(ds)
        If dr Is Nothing Then
            Return taxRate
        End If

        taxRate = RENVATEC.Utilities.MxDataUtility.DoubleValue(dr("Tax"), 0.0)
        If taxRate = Double.MinValue Then
            taxRate = 0.0
        End If

        Return taxRate

    End Function

    ''' <summary>
    ''' A Nothing result from the cache means a miss. If no cache exists yet, this method does not
    ''' create one, so every call goes to the database. For example, with serviceTypeId = 3 and no
    ''' cached rate, GetTaxRateByServiceType(…, 3, …) is called and its rate is cached under 3.
    ''' </summary>
    Public Shared Function GetTaxRateFromCache(ByVal entityId As Long, ByVal salesItemId As Long, ByVal serviceTypeId As Integer?, ByVal transaction As SqlTransaction) As Double

        Dim result As Double? = Nothing

        Dim cache = ServiceCache.GetEntitySalesItems("")
        If cache IsNot Nothing Then
            result = cache.GetTaxRate(entityId, salesItemId, serviceTypeId)
        End If

        If result Is Nothing Then
            If serviceTypeId.HasValue Then
                result = GetTaxRateByServiceType(entityId, salesItemId, serviceTypeId.Value, transaction)
            Else
                result = GetTaxRate(entityId, salesItemId, transaction)
            End If

            If cache IsNot Nothing Then
                ' Both fallbacks return a plain Double, so result has a value here. A 0.0 from a
                ' missing row is cached like any other rate.
                cache.TryCacheTaxRate(entityId, salesItemId, serviceTypeId, result.Value)
            End If
        End If

        Return result.Value
    End Function

End Class
