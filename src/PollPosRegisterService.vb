Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Core.Services
Imports Brinofen.Services.Interfaces
Imports Brinofen.MdxData
Imports System.Data.SqlClient
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Each method runs its data call under the "Service Policy" exception policy. If the policy asks
''' for a rethrow, the original exception propagates. Otherwise it is swallowed and the method
''' returns its default: 0, Nothing or False.
''' </summary>
Public Class PollPOSRegisterService
    ''' <summary>
    ''' This key holds one Hashtable in HttpRuntime.Cache that maps PollPosId and RegisterId to
    ''' register entity id. The table is shared by every caller in the application domain.
    ''' </summary>
    Private Const PollPosRegisterHashTableKey As String = "PollPosRegisterEntityId"

    Public Shared Function GetEntityId(ByVal PollPosId As Integer, ByVal RegisterId As Integer, Optional ByVal FlushCache As Boolean = False) As Integer
        '''------------------------------------------------------------------------------
        ''' <summary >
        ''' Get the register entity Id for the PollPOS register passed in.
        ''' </summary >
        ''' <param name="PollPosId">identifies register entity Id's.</param>
        ''' <returns>Integer register entity Id.</returns>
        ''' <remarks>
        ''' <para>
        ''' Dependencies:
        ''' <list type="bullet">
        ''' <item>Brinofen.Data.PollPOSRegisterData</item >
        ''' </list>
        ''' </para>
        ''' </remarks>
        '''------------------------------------------------------------------------------
        Dim hRows As DataRow
        Dim regEntities As Hashtable = Nothing
        Dim regValue As Object
        Dim regEntityId As Integer = 0


        Try
            ' Flushing drops the whole table, not just this register, so the next miss starts a
            ' new, empty table.
            If FlushCache Then FlushRegisterEntityCache()

            ' Gives Nothing when the entry was never stored, has expired, or was flushed.
            regEntities = CType(System.Web.HttpRuntime.Cache(PollPosRegisterHashTableKey), Hashtable)

            If regEntities Is Nothing Then
                regEntities = New Hashtable
                ' Uses absolute expiry, 15 minutes from insertion, with no sliding. Reads alone
                ' never extend it.
                System.Web.HttpRuntime.Cache.Insert(PollPosRegisterHashTableKey, regEntities, Nothing, DateAdd(DateInterval.Minute, 15, System.DateTime.Now), System.Web.Caching.Cache.NoSlidingExpiration)
            End If

            ' The key combines PollPosId and RegisterId, so two polls with the same RegisterId
            ' keep separate cache entries.
            regValue = regEntities.Item(PollPosId & ":" & RegisterId)
            If regValue IsNot Nothing Then
                regEntityId = CInt(regValue)
            Else
                hRows = ServicesUtility.GetFirstRow(PollPOSRegisterData.qryRENVATECPollPOSRegister_GetByPollPOSIDRegisterID(PollPosId, RegisterId, "Entity", Nothing, Nothing, 0, False))
                If hRows IsNot Nothing Then
                    ' A missing row or a null EntityId leaves the result at 0.
                    regEntityId = CInt(MxDataUtility.LongValue(hRows.Item("EntityId"), 0))
                End If

                ' Only positive ids are stored, so a register with no entity is queried again on
                ' every call.
                If regEntityId > 0 Then
                    SyncLock regEntities.SyncRoot
                        regEntities.Item(PollPosId & ":" & RegisterId) = regEntityId
                    End SyncLock
                End If
                ' Re-inserting on every miss restarts the 15 minute expiry. For example, a table
                ' created at minute 0 with a miss at minute 10 now expires at minute 25.
                System.Web.HttpRuntime.Cache.Insert(PollPosRegisterHashTableKey, regEntities, Nothing, DateAdd(DateInterval.Minute, 15, System.DateTime.Now), System.Web.Caching.Cache.NoSlidingExpiration)
            End If

        Catch ex As Exception
            ' When the policy swallows the error, whatever regEntityId held at that point is
            ' returned, which is usually 0.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' 0 means no entity was found or an error was swallowed. Callers cannot tell the two
        ' apart.
        Return regEntityId
    End Function

    Public Shared Sub FlushRegisterEntityCache()

        Try
            ' Removing a key that is not in the cache does not throw, so flushing an empty cache
            ' is harmless.
            System.Web.HttpRuntime.Cache.Remove(PollPosRegisterHashTableKey)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

    End Sub

    Public Shared Function GetByEntityIDPollPOSID(ByVal entityID As Long, ByVal pollPOSID As Long) As System.Data.DataSet
        '''------------------------------------------------------------------------------
        ''' <summary >
        ''' Get the PollPOSRegister DataSet for the ids passed in.
        ''' </summary >
        ''' <param name="entityID">Identifies specific records to retrieve.</param>
        ''' <param name="pollPOSID">Identifies specific records to retrieve.</param>
        ''' <returns>A DataSet.</returns>
        ''' <remarks>
        ''' <para>
        ''' Dependencies:
        ''' <list type="bullet">
        ''' <item>Brinofen.Data.PollPOSRegisterData</item >
        ''' </list>
        ''' </para>
        ''' </remarks>
        '''------------------------------------------------------------------------------
        Dim result As DataSet = Nothing
        Dim newData As DataSet = Nothing

        Try
            newData = PollPOSRegisterData.qryRENVATECPollPOSRegister_GetByEntityIDPollPOSID(entityID, pollPOSID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Nothing is returned both for a query with no rows and for a query error that the policy
        ' swallowed.
        If ServicesUtility.DataSetHasRows(newData) Then
            result = newData
        End If

        Return result

    End Function


    Public Shared Function GetRegistersByEntityID(ByVal entityID As Long) As System.Data.DataSet
        '''------------------------------------------------------------------------------
        ''' <summary >
        ''' Get the PollPOSRegister DataSet for the entity passed in.
        ''' </summary >
        ''' <param name="entityID">Identifies specific records to retrieve.</param>
        ''' <returns>A DataSet.</returns>
        ''' <remarks>
        ''' <para>
        ''' Dependencies:
        ''' <list type="bullet">
        ''' <item>Brinofen.Data.PollPOSRegisterData</item >
        ''' </list>
        ''' </para>
        ''' </remarks>
        '''------------------------------------------------------------------------------
        Dim result As DataSet = Nothing
        Dim newData As DataSet = Nothing

        Try
            newData = PollPOSRegisterData.qryRENVATECPollPOSRegister_GetRegistersByEntityID(entityID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Anything that fails DataSetValid, including Nothing after a swallowed error, comes back
        ' as Nothing.
        If ServicesUtility.DataSetValid(newData) Then
            result = newData
        End If

        Return result

    End Function

    Public Shared Function GetRegistersByID(ByVal entityID As Long, ByVal registerID As Long) As System.Data.DataSet
        '''------------------------------------------------------------------------------
        ''' <summary >
        ''' Get the PollPOSRegister DataSet for the ids passed in.
        ''' </summary >
        ''' <param name="entityID">Identifies specific records to retrieve.</param>
        ''' <param name="registerID">Identifies specific records to retrieve.</param>
        ''' <returns>A DataSet.</returns>
        ''' <remarks>
        ''' <para>
        ''' Dependencies:
        ''' <list type="bullet">
        ''' <item>Brinofen.Data.PollPOSRegisterData</item >
        ''' </list>
        ''' </para>
        ''' </remarks>
        '''------------------------------------------------------------------------------
        Dim result As DataSet = Nothing
        Dim newData As DataSet = Nothing

        Try
            newData = PollPOSRegisterData.qryRENVATECPollPOSRegister_GetRegistersByID(entityID, registerID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Anything that fails DataSetValid, including Nothing after a swallowed error, comes back
        ' as Nothing.
        If ServicesUtility.DataSetValid(newData) Then
            result = newData
        End If

        Return result

    End Function


    Public Shared Function IsPollPosRegister(
        ByVal entityId As Long,
        ByVal registerNumber As Long
    ) As Boolean
        Dim foundIt As Integer
        Try
            ' If the policy swallows an error, foundIt stays 0 and the method reports False.
            foundIt = PollPOSRegisterData.qryRENVATECPollPOSRegister_CheckRegisterNumberExists_Scalar(entityId, registerNumber, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Only a scalar of exactly 1 counts as found. Any other value, including 0, gives False.
        Return (foundIt = 1)

    End Function

End Class
