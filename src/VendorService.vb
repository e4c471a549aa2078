' Wraps the Data layer's vendor queries in shared methods for lookups, lists, inserts and
' permission checks. Most methods open a data reader or DataSet, build a business object such as
' Vendor or VendorList from it, and send any exception through the Enterprise Library "Service
' Policy". The exception is rethrown only when that policy asks for it; otherwise the method
' returns its starting value of Nothing, 0 or -1. GetVendorSecurity sorts a user into a class from
' two permissions. That class decides which vendors ListVendorsForUser returns, how
' AddNewVendorWithVendorSecurity sets up a new vendor, and what CanUserEditVendorItem allows.
Imports System.Collections.Generic
Imports Brinofen.BusinessObjects
Imports System.Data.SqlClient
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class VendorService

  Public Shared Function GetByName(ByVal vendorName As String) As DataRow
    ' Returns the first row of the name query's DataSet. It returns Nothing when ListByName finds
    ' the DataSet not valid and returns Nothing.
    Return ServicesUtility.GetFirstRow(ListByName(vendorName))
  End Function

  Public Shared Function GetByVendorCode(ByVal vendorCode As String) As VendorList
    Dim vendorList As VendorList = Nothing
    Try
      ' Every row the reader yields goes into the list. A policy-swallowed failure leaves the
      ' result as Nothing, not an empty list.
      Using dr As System.Data.IDataReader = Data.qryMMSVendor_GetByVendorCode_Reader(vendorCode, Nothing)
        vendorList = New VendorList(dr)
      End Using
    Catch ex As System.Exception
      ' HandleException returns True when the policy wants the original exception rethrown.
      ' Otherwise the exception is dropped and the method returns the default set above.
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendorList
  End Function

  Public Shared Function GetVendorByVendorCode(ByVal vendorCode As String) As Vendor
    Dim vendor As Vendor = Nothing
    ' Looks in the cache first, so repeat lookups for the same code within the expiry window skip
    ' the database.
    vendor = ServiceCache.GetVendor(vendorCode)
    If vendor Is Nothing Then
      Try
        Using dr As System.Data.IDataReader = Data.qryMMSVendor_GetByVendorCode_Reader(vendorCode, Nothing)
          ' Only the first matching row becomes a Vendor. An unknown code leaves vendor as
          ' Nothing, and nothing is cached, so each later miss queries again.
          If dr.Read Then
            vendor = New Vendor(dr)
            ' Caches with an absolute expiry one hour from now and a zero TimeSpan for sliding
            ' expiry. An entry cached at 10:15 therefore drops out at 11:15, however often it is
            ' read.
            ServiceCache.AddVendor(vendor, Nothing, Date.Now.AddHours(1), New TimeSpan(), System.Web.Caching.CacheItemPriority.Normal, Nothing, vendorCode)
          End If
        End Using
      Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
      End Try
    End If
    Return vendor
  End Function

  Public Shared Function GetByVendorNumber(ByVal vendorCode As String) As VendorList
    Dim vendorList As VendorList = Nothing
    Try
      ' Passes the argument to the vendor-number query, not the vendor-code query used by
      ' GetByVendorCode.
      Using dr As System.Data.IDataReader = Data.qryMMSVendor_GetByVendorNumber_Reader(vendorCode, Nothing)
        vendorList = New VendorList(dr)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendorList
  End Function

  Public Shared Function GetByVendorType(ByVal type As VendorType) As VendorList
    Dim vendorList As VendorList = Nothing
    Try
      ' The enum is sent by name through ToString, so the query receives the member name as text
      ' rather than its numeric value.
      Using dr As System.Data.IDataReader = Data.qryMMSVendor_GetByVendorType_Reader(type.ToString, Nothing)
        vendorList = New VendorList(dr)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendorList
  End Function

  Public Shared Function GetByZoneId(ByVal zoneId As Integer) As VendorList
    Dim vendorList As VendorList = Nothing
    Try
      Using dr As System.Data.IDataReader = Data.qryMMSVendor_GetByZoneId_Reader(zoneId, Nothing)
        vendorList = New VendorList(dr)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendorList
  End Function

  Public Shared Function ListByName(ByVal vendorName As String) As DataSet
    ' No Try block wraps this call, so any exception from the query reaches the caller directly.
    Dim ds As DataSet = Data.qryMMSVendor_GetByName(vendorName, "tbVendor", Nothing, Nothing, 0, False)
    ' An invalid DataSet is turned into Nothing, so callers such as GetByName and CheckExists must
    ' accept Nothing.
    If ServicesUtility.DataSetValid(ds) Then
      Return ds
    Else
      Return Nothing
    End If
  End Function

  Public Shared Function GetVendorListByName(ByVal vendorName As String) As VendorList
    Dim vendorList As VendorList = Nothing
    Try
      Using dr As System.Data.IDataReader = Data.qryMMSVendor_GetByName_Reader(vendorName, Nothing)
        vendorList = New VendorList(dr)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendorList
  End Function

  Public Shared Function GetVendorByName(ByVal vendorName As String) As Vendor
    Dim vendor As Vendor = Nothing
    Try
      ' Same name query as GetVendorListByName, but only the first row is read, so several vendors
      ' sharing a name give back whichever one the query returns first.
      Using dr As System.Data.IDataReader = Data.qryMMSVendor_GetByName_Reader(vendorName, Nothing)
        If dr.Read Then
          vendor = New Vendor(dr)
        End If
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendor
  End Function

  Public Shared Function ListAll() As DataSet
    Dim ds As DataSet = Nothing
    Try
      ' ds stays Nothing if the policy swallows an exception, and DataSetValid below then decides
      ' between returning the DataSet or Nothing.
      ds = Data.qryMMSVendor_ListAllForList("tbEntity", Nothing, Nothing, 0, False)
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    If ServicesUtility.DataSetValid(ds) Then
      Return ds
    Else
      Return Nothing
    End If
  End Function


  Public Shared Function ListAllExcludeSystemVendor() As DataSet
    Dim ds As DataSet = Nothing
    Try
      ' Uses a different list query and table name ("table0") from ListAll above.
      ds = Data.qryMMSVendor_ListAllVendorsForList("table0", Nothing, Nothing, 0, False)
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    If ServicesUtility.DataSetValid(ds) Then
      Return ds
    Else
      Return Nothing
    End If
  End Function
  Public Shared Function GetByVendorID(ByVal id As Long) As DataRow
    Dim ds As DataSet = Nothing
    Try
      ds = Data.qryMMSVendor_GetByVendorID(id, "table0", Nothing, Nothing, 0, False)
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    ' Returns the first row of the first table, and only when DataSetHasRows reports rows. A
    ' missing ID or a swallowed failure gives Nothing.
    If ServicesUtility.DataSetHasRows(ds) Then
      Return ds.Tables(0).Rows(0)
    Else
      Return Nothing
    End If
  End Function

  Public Shared Function GetVendorByVendorID(ByVal id As Long) As Vendor
    ' Convenience overload that runs the read with no transaction.
    Return GetVendorByVendorID(id, Nothing)
  End Function

  ''' <summary>
  ''' Taking a SqlTransaction lets a caller read the vendor inside a transaction it already has
  ''' open, such as after an uncommitted insert.
  ''' </summary>
  Public Shared Function GetVendorByVendorID(ByVal id As Long, ByVal transaction As SqlTransaction) As Vendor
    Dim vendor As Vendor = Nothing
    Try
      Using dr As System.Data.IDataReader = Data.qryMMSVendor_GetByVendorID_Reader(id, transaction)
        If dr.Read Then
          vendor = New Vendor(dr)
        End If
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendor
  End Function

  Public Shared Function ListVendorsByZoneID(ByVal zoneID As Integer) As VendorList
    Dim VendorList As VendorList = Nothing
    Try
      Using dr As System.Data.IDataReader = Data.qryMMSVendor_ListByZoneID_Reader(zoneID, Nothing)
        VendorList = New VendorList(dr)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return VendorList
  End Function

  Public Shared Function ListVendorsByVendorZoneId(ByVal vendorZoneId As Integer, ByVal transaction As SqlTransaction) As VendorList
    Dim vendorList As VendorList = Nothing
    Try
      ' The transaction is passed straight to the reader query, as in the ID overload above.
      Using dr As System.Data.IDataReader = Data.qryMMSVendor_ListByVendorZoneId_Reader(vendorZoneId, transaction)
        vendorList = New VendorList(dr)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try

    Return vendorList
  End Function

  Public Shared Function ListVendorEntityByEntityID(ByVal entityID As Long) As VendorList
    Dim VendorList As VendorList = Nothing
    Try
      Using dr As System.Data.IDataReader = Data.qryMMSVendorEntity_ListByEntityID_Reader(entityID, Nothing)
        VendorList = New VendorList(dr)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return VendorList
  End Function

  Public Shared Function ListStandardOrderByEntityID(ByVal vendorID As Long, ByVal entityID As Long) As StandardOrderList
    Dim StandardOrderList As StandardOrderList = Nothing
    Try
      Using dr As System.Data.IDataReader = Data.qryMMSVendorEntityStandardOrder_ListByVendorIDEntityID_Reader(vendorID, entityID, Nothing)
        ' Both standard-order list methods pass True as the second constructor argument, and so
        ' does GetStandardOrderByID.
        StandardOrderList = New StandardOrderList(dr, True)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return StandardOrderList
  End Function

  Public Shared Function ListStandardOrderByZoneID(ByVal vendorID As Long, ByVal zoneID As Integer) As StandardOrderList
    Dim StandardOrderList As StandardOrderList = Nothing
    Try
      Using dr As System.Data.IDataReader = Data.qryMMSVendorEntityStandardOrder_ListByVendorIDZoneID_Reader(vendorID, zoneID, Nothing)
        StandardOrderList = New StandardOrderList(dr, True)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return StandardOrderList
  End Function

  Public Shared Function GetStandardOrderIdFromStoreInZone(ByVal vendorEntityStandardOrderID As Long, ByVal entityID As Long) As Long
    Dim standardOrderID As Long = 0
    Try
      ' Returns 0 when the policy swallows a query failure.
      standardOrderID = Data.qryMMSVendorEntityStandardOrder_GetForEntityByZone_Scalar(vendorEntityStandardOrderID, entityID, Nothing)
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return standardOrderID
  End Function

  Public Shared Function ListMissingStoresByStandardOrderID(ByVal vendorEntityStandardOrderID As Long, ByVal zoneID As Integer) As List(Of String)
    Dim storeNames As New List(Of String)
    Try
      ' Collects the first column of each row as a string. No rows gives an empty list, never
      ' Nothing. A failure that the policy swallows mid-read returns the names gathered so far.
      Using dr As System.Data.IDataReader = Data.qryMMSVendorEntityStandardOrder_ListMissingStores_Reader(vendorEntityStandardOrderID, zoneID, Nothing)
        While dr.Read
          ' GetString(0) requires that column to be a non-null string value.
          storeNames.Add(dr.GetString(0))
        End While
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return storeNames
  End Function

  Public Shared Function GetStandardOrderByID(ByVal id As Long) As StandardOrder
    Dim standardOrder As StandardOrder = Nothing
    Try
      Using dr As System.Data.IDataReader = Data.qryMMSVendorEntityStandardOrder_ListByID_Reader(id, Nothing)
        If dr.Read Then
          standardOrder = New StandardOrder(dr, True)
        End If
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return standardOrder
  End Function

  Public Shared Function ListAllVendors() As VendorList
    Dim vendorList As VendorList = Nothing
    Try
      Using dr As System.Data.IDataReader = Data.qryMMSVendor_ListAll_Reader(Nothing)
        vendorList = New VendorList(dr)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendorList
  End Function

  Public Shared Function ListAllVendorTemplates() As VendorTemplateList
    Dim vendorTemplateList As VendorTemplateList = Nothing
    Try
      Using dr As System.Data.IDataReader = Data.qryMMSVendorTemplate_ListAll_Reader(Nothing)
        vendorTemplateList = New VendorTemplateList(dr)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendorTemplateList
  End Function

  Public Shared Function GetByTheirCustomerCode(ByVal theirCustomerCode As String) As Vendor
    Dim vendor As Vendor = Nothing
    Try
      Using dr As System.Data.IDataReader = Data.qryMMSVendor_GetByTheirCustomerCode_Reader(theirCustomerCode, Nothing)
        If dr.Read Then
          vendor = New Vendor(dr)
        End If
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendor
  End Function

  Public Shared Function ListByLocalVendor(ByVal localVendor As Boolean) As VendorList
    Dim vendorList As VendorList = Nothing
    Try
      Using dr As System.Data.IDataReader = Data.qryMMSVendor_ListByLocalVendor_Reader(localVendor, Nothing)
        vendorList = New VendorList(dr)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendorList
  End Function

  Public Shared Function InsertNew(ByVal vendorName As String, ByVal contactName As String, ByVal contactPhone As String, ByVal localVendor As Boolean, ByVal localDateTime As DateTime, ByRef vendorID As Long) As Integer
    ' -1 is returned only when the insert throws and the policy swallows the exception. Otherwise
    ' the Data call's result is returned.
    Dim ans As Integer = -1
    Try
      ' vendorID is ByRef and is filled in by the insert. AddNewVendorWithEntityList depends on
      ' this to learn the new vendor's ID.
      ans = Data.qryMMSVendor_InsertNew(vendorName, contactName, contactPhone, localVendor, localDateTime, vendorID, Nothing, 0, False)
      ' Cleared only after a successful insert, so cached vendor reference data is reloaded and
      ' includes the new vendor. A failed insert leaves the cache as it was.
      ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.Vendor)
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return ans
  End Function

  Public Shared Function Insert(ByVal vendorName As String, ByVal currentDate As Date) As Decimal
    Try
      ' Returns the query's scalar result directly.
      Return Data.qryMMSVendor_Insert_Scalar(vendorName, currentDate, Nothing)
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
  End Function

  Public Shared Function AddNewVendorWithVendorSecurity(ByVal vendorName As String,
                                                ByVal contactName As String,
                                                ByVal contactPhone As String,
                                                ByVal localDateTime As DateTime,
                                                ByVal currentUser As BusinessUser,
                                                Optional ByVal isLocalVendor As Boolean = False) As Long

    Dim entityList As New List(Of Long)

    Dim vendorSecurity As Byte
    ' The user's security class overrides the isLocalVendor argument for two of the classes. For
    ' IsNotLinkedVendor the caller's value is kept, and the entity list stays empty.
    vendorSecurity = GetVendorSecurity(currentUser)

    Select Case vendorSecurity
      Case VendorSecurityType.IsLocalVendor
        isLocalVendor = False
      Case VendorSecurityType.IsAdminAndLinked
        ' Only this class marks the vendor local and links it to every entity EntityZoneService
        ' lists for zone ID 0 and this user.
        isLocalVendor = True
        For Each entityZone As EntityZone In EntityZoneService.ListEntityByZoneID(0, currentUser.UserID)
          entityList.Add(entityZone.EntityID)
        Next
    End Select

    ' For the other classes entityList is empty, so no vendor-entity links are inserted.
    Return AddNewVendorWithEntityList(entityList, vendorName, contactName, contactPhone, localDateTime, isLocalVendor)
  End Function

  Public Shared Function AddNewVendorWithEntityList(ByVal entityList As List(Of Long),
                                                    ByVal vendorName As String,
                                                    ByVal contactName As String,
                                                    ByVal contactPhone As String,
                                                    ByVal localDateTime As DateTime,
                                                    ByVal localVendor As Boolean) As Long
    Dim vendorID As Long = 0
    Try
      ' When the customisation value is 1, an existing vendor with the same name is reused instead
      ' of inserted. Any other value always inserts, even if the name already exists.
      If CustomisationService.GetCustomisation(MxCustomisation.CustomisationFunction.AllowDuplicateVendorsInterchanges, 0, Nothing) = 1 Then
        'Check if there is the vendor exist before inserting new one
        Dim vendorList As VendorList = GetVendorListByName(vendorName)
        If vendorList.Count = 0 Then
          ' That vendor does not exist so lets insert a new one
          InsertNew(vendorName, contactName, contactPhone, localVendor, localDateTime, vendorID)
        Else
          ' When several vendors share the name, the first in the list is reused. The entity links
          ' below are then added to that existing vendor.
          vendorID = vendorList(0).VendorID
        End If
      Else
        InsertNew(vendorName, contactName, contactPhone, localVendor, localDateTime, vendorID)
      End If

      ' vendorID is still 0 if InsertNew swallowed a failure, and in that case no entity links are
      ' created.
      If vendorID > 0 Then
        For Each entityID As Long In entityList
          VendorEntityService.Insert(vendorID, entityID, 0, Nothing)
        Next
      End If
    Catch ex As Exception
      ' Reset so that a failure the policy swallows returns 0, even if the vendor row was already
      ' inserted before the error.
      vendorID = 0
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendorID
  End Function

  Public Shared Function CanUserEditVendorItem(ByVal currentUser As BusinessUser, ByVal vendorId As Long) As Boolean
    Dim targetVendor As Vendor = Brinofen.Services.VendorService.GetVendorByVendorID(vendorId)
    If targetVendor Is Nothing Then
      ' An unknown vendor ID can never be edited.
      Return False
    End If
    ' Users in the IsAdminAndLinked class may edit only local vendors; every other class may edit
    ' any vendor. For example, an IsAdminAndLinked user gets False for a vendor whose LocalVendor
    ' is False.
    Return GetVendorSecurity(currentUser) <> VendorSecurityType.IsAdminAndLinked OrElse targetVendor.LocalVendor
  End Function

  Public Shared Function GetVendorSecurity(ByVal CurrentUser As BusinessUser) As Byte
    If CurrentUser Is Nothing Then
      ' A missing user falls into the same class as a user holding both permissions.
      Return VendorSecurityType.IsNotLinkedVendor
    End If

    Dim vendorSecurity As Byte = VendorSecurityType.IsAdminAndLinked

    ' Uses And rather than AndAlso, so both HasPermission calls always run. Every branch below
    ' overwrites the starting value set above.
    If CurrentUser.HasPermission(Permission.Task.V04) And CurrentUser.HasPermission(Permission.Task.CreateLocalVendor) Then
      vendorSecurity = VendorSecurityType.IsNotLinkedVendor
    ElseIf CurrentUser.HasPermission(Permission.Task.V04) Then
      ' Holding V04 without CreateLocalVendor gives IsLocalVendor; holding neither gives
      ' IsAdminAndLinked.
      vendorSecurity = VendorSecurityType.IsLocalVendor
    Else
      vendorSecurity = VendorSecurityType.IsAdminAndLinked
    End If
    Return vendorSecurity
  End Function

  Public Shared Function CheckExists(ByVal vendorName As String) As Boolean
    ' True only when the name query returns a DataSet with rows; a Nothing result counts as not
    ' existing.
    Return ServicesUtility.DataSetHasRows(ListByName(vendorName))
  End Function

  Public Shared Function GetOnceOffVendorID() As Long
    Try
      Return Data.qryMMSVendor_GetOnceOff_Scalar(Nothing)
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
  End Function

  Public Shared Function InsertOnceOffVendor() As Integer
    Dim ans As Integer = -1
    Try
      ans = Data.qryMMSVendor_InsertOnceOff(Nothing, 0, False)
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return ans
  End Function

  Public Shared Function GetOnceOffVendor() As Long
    Dim vendor As Long = GetOnceOffVendorID()
    ' 0 means no once-off vendor was found. One is inserted and the lookup repeated, so a second
    ' lookup that also returns 0 makes this method return 0.
    If vendor = 0 Then
      InsertOnceOffVendor()
      vendor = GetOnceOffVendorID()
    End If
    Return vendor
  End Function

  Public Shared Function CountByVendorCode(ByVal internalVendorCode As String) As Integer
    Try
      Return Data.qryMMSVendor_CountByVendorCode_Scalar(internalVendorCode, Nothing)
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
  End Function

  Public Shared Function ListVendorsByUserId(userID As Long, getLocalVendor As Byte) As VendorList
    Dim vendorList As VendorList = Nothing
    Try
      ' getLocalVendor is the 0, 1 or 2 code worked out in ListVendorsForUser, passed through
      ' unchanged.
      Using dr As System.Data.IDataReader = Data.qryMMSVendor_ListVendorByUserId_Reader(userID, getLocalVendor, Nothing)
        vendorList = New VendorList(dr)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendorList
  End Function


  Public Shared Function CheckVendorNameUniqueAmongUserStores(currentUser As BusinessUser, vendorName As String) As Boolean
    Dim vendorList As VendorList = ListVendorsForUser(currentUser)
    ' A Nothing list, from a missing user or a swallowed query failure, treats the name as unique.
    If vendorList Is Nothing Then Return True
    For Each vendor As Vendor In vendorList
      ' Names are compared with VB's = operator, so case handling follows the Option Compare
      ' setting. The loop stops at the first match.
      If vendorName = vendor.VendorName Then

        Return False
      End If
    Next
    Return True
  End Function

  Public Shared Function ListVendorsForUser(currentUser As BusinessUser) As VendorList

    If currentUser Is Nothing Then
      Return Nothing
    End If

    Dim getLocalVendor As Byte

    ' Maps each security class to the code the user-vendor query expects: IsNotLinkedVendor
    ' becomes 0, IsLocalVendor 1, IsAdminAndLinked 2. GetVendorSecurity returns only these three,
    ' so getLocalVendor is always set.
    Select Case GetVendorSecurity(currentUser)

      Case VendorSecurityType.IsNotLinkedVendor
        getLocalVendor = 0

      Case VendorSecurityType.IsLocalVendor
        getLocalVendor = 1

      Case VendorSecurityType.IsAdminAndLinked
        getLocalVendor = 2


    End Select

    Return ListVendorsByUserId(currentUser.UserID, getLocalVendor)

  End Function

  Public Shared Function GetVendorSplits(entityID As Long) As VendorSplitList
    Dim vendorSplitList As VendorSplitList = Nothing
    Try
      Using dr As IDataReader = qryMMSVendor_GetSplits_Reader(entityID, Nothing)
        ' As with the standard-order lists, the constructor is given True along with the reader.
        vendorSplitList = New VendorSplitList(dr, True)
      End Using
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendorSplitList
  End Function

  Public Shared Function ListVendorByEntityID(entityID As Long, getLocalVendor As Byte) As VendorList
    Dim vendorList As VendorList = Nothing
    Try
      ' Takes the same 0, 1 or 2 local-vendor code as ListVendorsByUserId, but filters by entity
      ' instead of user.
      Using dr As System.Data.IDataReader = Data.qryMMSVendor_ListVendorByEntityId_Reader(entityID, getLocalVendor, Nothing)
        vendorList = New VendorList(dr)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendorList
  End Function

  Public Shared Function ListItemGroupByVendorIDEntityID(ByVal vendorID As Long, ByVal entityID As Long) As ItemGroupList
    Dim itemGroupList As ItemGroupList = Nothing
    Try
      Using dr As System.Data.IDataReader = Data.qryMMSItemGroup_ListByVendorIDEntityID_Reader(vendorID, entityID, Nothing)
        itemGroupList = New ItemGroupList(dr)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return itemGroupList
  End Function

  Public Shared Function GetVendorWithCalendar() As VendorList
    Dim vendorList As VendorList = Nothing
    Try
      ' Lists vendors through the calendar query. No vendor ID or entity is passed, so the query
      ' decides which vendors qualify.
      Using dr As System.Data.IDataReader = Data.qryMMSVendor_ListAllWithCalendar_Reader(Nothing)
        vendorList = New VendorList(dr)
      End Using
    Catch ex As System.Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return vendorList
  End Function

End Class
