Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>The link of a vendor to a store (tbVendorEntity) and its ordering settings.</summary>
Public Class VendorEntityService

    ''' <summary>
    ''' Passes the optional transaction to the data layer, so the read can run inside a caller's
    ''' transaction.
    ''' </summary>
    Public Shared Function GetVendorEntityByVendorIdEntityId(ByVal vendorId As Long, ByVal entityId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As VendorEntity
        Using reader As IDataReader = VendorEntityData.qryMMSVendorEntity_GetByVendorIDEntityID_Reader(vendorId, entityId, transaction)
            ' The reader is disposed when the Using block ends, so the row is mapped before
            ' returning; the callers below test the result against Nothing to detect a missing
            ' link.
            Return Data.RepositoryMapper.ReadObject(Of VendorEntity)(reader)
        End Using
    End Function

    ''' <summary>
    ''' Loads the whole record just to test whether it exists, and takes no transaction.
    ''' </summary>
    Public Shared Function CheckExists(ByVal vendorId As Long, ByVal entityId As Long) As Boolean
        Return GetVendorEntityByVendorIdEntityId(vendorId, entityId) IsNot Nothing
    End Function

    Public Shared Function Insert(ByVal vendorId As Long, ByVal entityId As Long, ByVal status As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' Returns the data layer's Integer result unchanged.
        Return VendorEntityData.qryMMSVendorEntity_Insert(vendorId, entityId, status, transaction)
    End Function

    Public Shared Function ListVendorEntityByEntityID(ByVal entityId As Long) As DataSet
        ' Returns the data layer's DataSet as it is, with no mapping to VendorEntity objects.
        Return VendorEntityData.qryMMSVendorEntity_ListByEntityID(entityId)
    End Function

    ''' <summary>Whether back orders of the vendor's orders to the store are cleared when the order is received.</summary>
    Public Shared Function ShouldAutoClearBackorders(ByVal vendorId As Long, ByVal entityId As Long) As Boolean
        Dim vendorEntity = GetVendorEntityByVendorIdEntityId(vendorId, entityId)
        ' A store with no link to the vendor reads as False, so a missing row never turns
        ' auto-clearing on.
        Return vendorEntity IsNot Nothing AndAlso vendorEntity.AutoClearBackorders
    End Function

End Class
