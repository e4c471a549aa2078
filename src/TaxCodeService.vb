' Reads and writes tax codes through TaxCodeData, wrapping each query in one pattern: run the data
' call, let the "Service Policy" exception policy decide whether to rethrow, and otherwise fall
' back to a default such as Nothing, 0 or -1. Lookups returning a TaxCode build it from the first
' reader row, while DataSet lookups return either the first row or the whole set. Tax rates per
' entity are kept in one cached dictionary that ClearAllTaxCache discards, so the next
' GetTaxByEntityId call starts a fresh one.
Imports System.Web
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.Core.Services
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TaxCodeService
#Region " Public Cache Functions "
    ''' <summary>
    ''' Drops the whole entity-to-rate dictionary at once, with no per-entity removal, so
    ''' GetTaxByEntityId sees a changed rate only after this call or after the two-hour expiry.
    ''' </summary>
    Public Sub ClearAllTaxCache()
        ServiceCache.RemoveTaxCodesByEntity(ServiceCache.SecureCacheKey)
    End Sub

    ''' <summary>
    ''' Returns 0 when the query fails and the policy swallows the error, because taxValue keeps its
    ''' Double default.
    ''' </summary>
    Public Shared Function GetTaxByEntityId(ByVal entityId As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Double
        Dim taxValue As Double
        Try
            Dim taxes As IDictionary(Of Long, Double)
            taxes = ServiceCache.GetTaxCodesByEntity(ServiceCache.SecureCacheKey)
            If taxes Is Nothing Then
                taxes = New ThreadSafeDictionary(Of Long, Double)()
                ' The empty dictionary is cached with an absolute two-hour expiry and no sliding
                ' window, so even frequently used rates are reloaded at most two hours after it
                ' was created.
                ServiceCache.InsertTaxCodesByEntity(taxes, Nothing, Date.UtcNow.AddHours(2), System.Web.Caching.Cache.NoSlidingExpiration, ServiceCache.SecureCacheKey)
            End If
            ' A miss queries the database once and records the rate; for example, entity 42 is
            ' read from the database on its first call and answered from the dictionary afterwards
            ' until the entry expires or is cleared.
            If Not taxes.TryGetValue(entityId, taxValue) Then
                taxValue = TaxCodeData.qryMMSTaxCode_GetTaxByEntityID_Scalar(entityId, transaction)
                ' Assigning through Item overwrites instead of throwing, so two requests that
                ' fetched the same entity at once both succeed.
                taxes.Item(entityId) = taxValue
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return taxValue
    End Function
#End Region

    Public Shared Function GetTaxByTaxCodeID(ByVal taxCodeID As Short) As TaxCode
        Dim tc As TaxCode = Nothing
        Try
            Using dtr As IDataReader = TaxCodeData.qryMMSTaxCode_GetByID_Reader(taxCodeID)
                ' Only the first row is read; any further rows are ignored, and an empty result
                ' leaves tc as Nothing.
                If (dtr.Read) Then tc = New TaxCode(dtr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return tc
    End Function

    '** GetItemTaxCodeByEntityID
    Public Shared Function GetTaxCodeByEntityID(ByVal entityID As Long, _
                                               Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As TaxCode

        Dim tc As TaxCode = Nothing
        Try
            Using dtr As IDataReader = TaxCodeData.qryMMSTaxCode_GetByEntityID_Reader(entityID, transaction)
                If (dtr.Read) Then tc = New TaxCode(dtr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return tc
    End Function

    '** Get by IDs
    Public Shared Function GetByID(ByVal id As Long) As DataRow

        Dim ds As DataSet = Nothing
        Try
            ds = TaxCodeData.qryMMSTaxCode_GetByID(id)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' ds stays Nothing when the policy swallows a failure, and a row is returned only when
        ' DataSetHasRows accepts the set.
        If DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If

    End Function

    '** GetByAccSystemIDTaxClass
    Public Shared Function GetByAccSystemIDTaxClass(ByVal accSystemID As Long, _
                                                   ByVal taxClass As String) As DataRow
        Dim ds As DataSet = Nothing
        Try
            ds = TaxCodeData.qryMMSTaxCode_GetByAccSystemIDTaxClass(accSystemID, taxClass)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function ListAll() As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = TaxCodeData.qryMMSTaxCode_SelectAll()
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' Returns the whole set, or Nothing when DataSetValid rejects it.
        If DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetTaxCodeByDescription(ByVal Description As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As TaxCode
        Dim tc As TaxCode = Nothing
        Try
            Using dtr As IDataReader = TaxCodeData.qryMMSTaxCode_GetByDescription_Reader(Description, transaction)
                If (dtr.Read) Then tc = New TaxCode(dtr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return tc
    End Function

    '** Update
    Public Shared Function Update(ByVal taxCodeId As Short, ByVal description As String, _
                                ByVal tax As Double, ByVal defaultInItemTaxControl As Boolean) As Integer
        ' -1 comes back only when the update fails and the policy does not rethrow; otherwise the
        ' data layer's result is passed through.
        Dim rv As Integer = -1
        Try
            rv = TaxCodeData.qryMMS_TaxCode_Update(taxCodeId, description, tax, defaultInItemTaxControl)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return rv
    End Function

    '** Insert
    Public Shared Function Insert(ByVal description As String, _
                                 ByVal tax As Double, _
                                 ByVal defaultInItemTaxControl As Boolean) As Long

        Dim newid As Long = -1
        Dim newid2 As Short
        Try
            ' On success the method returns newid2, the Short passed as the fourth argument,
            ' widened to Long, not the call's own return value; a swallowed failure returns newid,
            ' still -1 unless the call had already assigned it.
            newid = TaxCodeData.qryMMS_TaxCode_Insert(description, tax, defaultInItemTaxControl, newid2)
            Return newid2
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return newid
    End Function

    Public Shared Function GetDefaultInItemTaxControl() As TaxCode
        Dim tc As TaxCode = Nothing
        Try
            ' Returns the first tax code the query yields, or Nothing when it yields no rows.
            Using dtr As IDataReader = TaxCodeData.qryMMSTaxCode_GetDefaultInItemTaxControl_Reader()
                If (dtr.Read) Then tc = New TaxCode(dtr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return tc
    End Function
End Class
