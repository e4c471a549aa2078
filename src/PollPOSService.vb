' Looks up PollPOS configuration records by register type, title, ID or entity, and returns them
' as raw DataSets, single DataRows, or PollPos objects built from the first reader row. Each
' PollPOSData call is wrapped the same way: an exception goes to ExceptionPolicy.HandleException
' with ServicePolicy and is rethrown only when the policy says so. Otherwise the method falls
' through and returns its default of Nothing or 0. GetPollPOSByEntityID goes through the entity's
' poll configuration to GetEntityByPollPosId, which keeps its results in a shared cached
' dictionary keyed by POS ID and entity ID.
Imports System.Collections.Generic
Imports System.Data
Imports RENVATEC.Utilities
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces

''' <summary>
''' PollPOS Service class
''' </summary>
Public Class PollPOSService

   '--------------------------------------------------------------------------------
   '						Table Select Methods
   '--------------------------------------------------------------------------------

   ' <summary>
   ' Method to get PollPOS dataset using Register Type
   ' </summary>
   Public Shared Function GetByRegisterType(ByVal registerType As String) As DataSet

      ' Starts as Nothing, so an absorbed exception and a result with no rows both return Nothing
      ' rather than an empty DataSet.
      GetByRegisterType = Nothing
      Dim dsPollPOS As DataSet = Nothing
      Try
         ' Uses the same fixed arguments as GetPollPosIdByRegisterType, so both methods run the
         ' identical query and differ only in what they return.
         dsPollPOS = PollPOSData.qryRENVATECPollPOS_GetByRegisterType(registerType, "table0", Nothing, Nothing, 0, False)
      Catch ex As Exception
         ' When the policy returns True, Throw with no argument rethrows the original exception
         ' with its stack intact. When it returns False, the error is absorbed and dsPollPOS stays
         ' Nothing.
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try

      If ServicesUtility.DataSetHasRows(dsPollPOS) Then
         GetByRegisterType = dsPollPOS
      End If

   End Function

   ''' <summary>
   ''' Gets the PollPos by Register Type.
   ''' </summary>
   ''' <param name="registerType">Type of the register.</param>
   Public Shared Function GetPollPosByRegisterType(ByVal registerType As String) As PollPos
      Dim pos As PollPos = Nothing
      Dim reader As IDataReader = Nothing

      Try
         reader = PollPOSData.qryRENVATECPollPOS_GetByRegisterType_Reader(registerType, Nothing)
      Catch ex As Exception
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try
      ' The reader is Nothing at least when the query threw and the policy absorbed the error.
      ' Using disposes the reader even if building the PollPos fails.
      If reader IsNot Nothing Then
         Using reader
            ' Only the first row is used and later matching rows are ignored; with no row, pos
            ' stays Nothing.
            If reader.Read Then
               pos = New PollPos(reader)

            End If
         End Using
      End If
      Return pos
   End Function

   ''' <summary>
   ''' Find the PollPOS line configured for this register.
   ''' </summary>
   ''' <param name="registerType"></param>
   Public Shared Function GetPollPosByTitle(ByVal registerType As String) As PollPos
      Dim pos As PollPos = Nothing
      Dim reader As IDataReader = Nothing

      Try
         ' The registerType value is matched by the by-title query rather than the
         ' by-register-type one; the rest follows GetPollPosByRegisterType step for step.
         reader = PollPOSData.qryRENVATECPollPOS_GetByTitle_Reader(registerType, Nothing)
      Catch ex As Exception
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try

      If reader IsNot Nothing Then
         Using reader
            If reader.Read Then
               pos = New PollPos(reader)
            End If
         End Using
      End If

      Return pos
   End Function

   ''' <summary>
   ''' Returns only the PollPosId of the first row, or 0 when there is no row or the query error was
   ''' absorbed.
   ''' </summary>
   Public Shared Function GetPollPosIdByRegisterType(ByVal registerType As String) As Integer
      GetPollPosIdByRegisterType = 0
      Dim dsPollPOS As DataSet = Nothing
      Try
         dsPollPOS = PollPOSData.qryRENVATECPollPOS_GetByRegisterType(registerType, "table0", Nothing, Nothing, 0, False)
      Catch ex As Exception
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try

      If ServicesUtility.DataSetHasRows(dsPollPOS) Then
         ' CInt runs outside the Try, so a DBNull or non-numeric PollPosId throws
         ' InvalidCastException straight to the caller without passing through the exception
         ' policy.
         GetPollPosIdByRegisterType = CInt(dsPollPOS.Tables(0).Rows(0)("PollPosId"))
      End If

   End Function

   ' <summary>
   ' This method is needed
   ' </summary>
   Public Shared Function ListAll() As DataSet
      ListAll = Nothing
      Dim dsPollPOS As DataSet = Nothing
      Try
         dsPollPOS = PollPOSData.qryRENVATECPollPOS_ListAll("table0", Nothing, Nothing, 0, False)
      Catch ex As Exception
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try

      ' The result is gated by DataSetValid, not the DataSetHasRows check the register-type
      ' lookups use.
      If ServicesUtility.DataSetValid(dsPollPOS) Then
         ListAll = dsPollPOS
      End If

   End Function

   ''' <summary>
   ''' Returns list of all PollPos
   ''' </summary>
   Public Shared Function ListAllPollPos() As PollPosList
      Dim result As PollPosList = Nothing
      Try
         ' Using closes the reader once PollPosList has consumed it, even if the list constructor
         ' throws. Such an exception then goes through the policy like a query failure, leaving
         ' result as Nothing if absorbed.
         Using reader As IDataReader = PollPOSData.qryRENVATECPollPOS_ListAll_Reader(Nothing)
            result = New PollPosList(reader)
         End Using
      Catch x As Exception
         If (ExceptionPolicy.HandleException(x, ServicePolicy)) Then
            Throw
         End If
      End Try

      Return result

   End Function

   ''' <summary>
   ''' Gets an PollPos by Poll Pos Id.
   ''' </summary>
   ''' <param name="id">The PollPos id.</param>
   Public Shared Function GetByPollPosId(ByVal id As Long) As PollPos

      Dim rec As PollPos = Nothing
      Dim reader As IDataReader = Nothing

      Try
         reader = PollPOSData.qryRENVATECPollPOS_GetByPollPOSID_Reader(id, Nothing)
      Catch ex As Exception
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try
      If reader IsNot Nothing Then
         Using reader
            ' Same first-row pattern as GetPollPosByRegisterType, here keyed by the numeric ID.
            If reader.Read Then
               rec = New PollPos(reader)
            End If
         End Using
      End If

      Return rec
   End Function

   ''' <summary>
   ''' Gets the entity specific PollPos by Poll Pos Id.
   ''' </summary>
   ''' <param name="pollPOSID">The PollPos id.</param>
   ''' <param name="entityID">The entity ID.</param>
   ''' <param name="transaction">The db transaction.</param>
   Public Shared Function GetEntityByPollPosId(ByVal pollPOSID As Long, ByVal entityID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As PollPos

      Dim rec As PollPos = Nothing

      Try
         ' Load the entity-specific PollPos data if it's not already in the cache.
         Dim pollPosDictionary As IDictionary(Of String, PollPos) = ServiceCache.GetPollPosSettings("")
         ' The key joins both IDs, so POS 12 with entity 7 gives "12-7" and each entity gets its
         ' own entry for the same POS.
         Dim entId As String = String.Format("{0}-{1}", pollPOSID, entityID)

         ' On a cold or expired cache, a new ThreadSafeDictionary is stored with a 60-minute
         ' absolute expiry and no sliding expiry. All entries added to it are therefore dropped
         ' together when it expires.
         If pollPosDictionary Is Nothing Then
            pollPosDictionary = New ThreadSafeDictionary(Of String, PollPos)()
            ServiceCache.InsertPollPosSettings(pollPosDictionary, Nothing, DateTime.UtcNow.AddMinutes(60), System.Web.Caching.Cache.NoSlidingExpiration, "")
         End If

         ' TryGetValue writes into rec, so a cache hit returns the stored value without touching
         ' the database.
         If Not pollPosDictionary.TryGetValue(entId, rec) Then
            ' Runs inside the caller's transaction when one is given.
            Using reader As IDataReader = PollPOSData.qryRENVATECPollPOS_GetEntityByPollPOSID_Reader(pollPOSID, entityID, transaction)
               If reader.Read() Then
                  rec = New PollPos(reader)
               End If
            End Using
            ' The result is stored even when no row was read, so a missing record is cached as
            ' Nothing and not queried again until the dictionary expires.
            pollPosDictionary(entId) = rec
         End If

      Catch ex As Exception
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try


      Return rec
   End Function

   '--------------------------------------------------------------------------------
   '						View Select Methods
   '--------------------------------------------------------------------------------

   ' <summary>
   ' Method to get PollPos dataset using Entity ID
   ' </summary>
   Public Shared Function GetByEntityID(ByVal entityID As Long) As DataRow

      GetByEntityID = Nothing
      Dim dsPollPOS As DataSet = Nothing
      Try
         dsPollPOS = PollPOSData.qryRENVATECPollPOS_GetByEntityID(entityID, "table0", Nothing, Nothing, 0, False)
      Catch ex As Exception
         If (ExceptionPolicy.HandleException(ex, ServicePolicy)) Then
            Throw
         End If
      End Try

      If ServicesUtility.DataSetHasRows(dsPollPOS) Then
         ' Returns only the first row of the first table, or Nothing when there are no rows or the
         ' error was absorbed.
         GetByEntityID = dsPollPOS.Tables(0).Rows(0)
      End If

   End Function

   Public Shared Function GetPollPOSByEntityID(ByVal entityID As Long, Optional transaction As System.Data.SqlClient.SqlTransaction = Nothing) As PollPos
      Dim rtn As PollPos = Nothing

      ' This lookup sits outside any Try, so its exceptions reach the caller without going through
      ' the exception policy.
      Dim pollConfiguration As PollConfiguration = PollConfigurationService.GetPollConfigurationByEntity(entityID, transaction)

      Dim pollPosId As Long
      ' POSSystem holds the PollPos ID as text. "12" parses to 12 and loads the entity-specific
      ' record; a missing configuration or non-numeric text such as "abc" returns Nothing.
      If pollConfiguration IsNot Nothing AndAlso Long.TryParse(pollConfiguration.POSSystem, pollPosId) Then
         rtn = GetEntityByPollPosId(pollPosId, entityID, transaction)
      End If

      Return rtn
   End Function

End Class
