' Reads, creates, updates and deletes revenue centres through RevenueCentreData. Every method
' wraps its data call in a Try block that hands errors to the "Service Policy" exception policy.
' When that policy does not ask for a rethrow, readers return Nothing and write methods return -1.
' Revenue centres are looked up by Byte ID, by name or as the default. Deletion works by name
' only, and the write methods take no transaction, so they run outside any transaction the caller
' holds.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Data

Namespace Sales

Public Class RevenueCentreService

#Region " Public "

    ''' <summary>
    ''' Returns the revenue centre the data layer reports as the default, built from the first row.
    ''' The result is Nothing when there is no row or when an error is swallowed by the policy.
    ''' </summary>
    Public Shared Function GetDefault( _
        Optional ByVal transaction As SqlTransaction = Nothing _
      ) As RevenueCentre

        Dim item As RevenueCentre = Nothing

        Try

            Using reader As IDataReader = _
                    Brinofen.Data.RevenueCentreData.qryRENVATECRevenueCentre_GetDefault_Reader(transaction)

                If reader.Read Then
                    item = New RevenueCentre(reader, True)
                End If

            End Using

        Catch ex As Exception
            ' When HandleException returns False, the error is swallowed and item stays Nothing.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return item

    End Function

    ''' <summary>
    ''' The ID is a Byte, so only values from 0 to 255 can be requested.
    ''' </summary>
    Public Shared Function GetByID( _
        ByVal revenueCentreID As Byte, _
        Optional ByVal transaction As SqlTransaction = Nothing _
      ) As RevenueCentre

        Dim item As RevenueCentre = Nothing

        Try

            Using reader As IDataReader = _
                    Brinofen.Data.RevenueCentreData.qryRENVATECRevenueCentre_GetByID_Reader( _
                        revenueCentreID, transaction)

                ' Only the first matching row is used; further rows are ignored.
                If reader.Read Then
                    item = New RevenueCentre(reader, True)
                End If

            End Using

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return item

    End Function

    ''' <summary>
    ''' Looks a revenue centre up by its name, not its ID, and returns the first matching row or
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetByRevenueCentre( _
        ByVal revenueCentre As String, _
        Optional ByVal transaction As SqlTransaction = Nothing _
      ) As RevenueCentre

        Dim item As RevenueCentre = Nothing

        Try

            Using reader As IDataReader = _
                    Brinofen.Data.RevenueCentreData.qryRENVATECRevenueCentre_GetByRevenueCentre_Reader( _
                        revenueCentre, transaction)

                If reader.Read Then
                    item = New RevenueCentre(reader, True)
                End If

            End Using

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return item

    End Function

    ''' <summary>
    ''' Builds the whole list from one reader. The result is Nothing, not an empty list, when an
    ''' error is swallowed by the policy.
    ''' </summary>
    Public Shared Function GetAllRevenueCentres( _
        Optional ByVal transaction As SqlTransaction = Nothing _
      ) As RevenueCentreList

        Dim list As RevenueCentreList = Nothing

        Try

            Using reader As IDataReader = _
                    Brinofen.Data.RevenueCentreData.qryRENVATECRevenueCentre_ListAll_Reader( _
                        transaction)

                list = New RevenueCentreList(reader, True)

            End Using

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return list

    End Function

    ''' <summary>
    ''' Returns the data call's result, or -1 when an error is swallowed. revenueCentreID is ByRef
    ''' and goes straight to the insert call, so the caller sees whatever that call writes into it.
    ''' </summary>
    Public Shared Function InsertRevenueCentre( _
        ByVal revenueCentre As String, _
        ByVal isDefault As Boolean, _
        ByVal excludeFromTransactionCount As Boolean, _
        ByRef revenueCentreID As Byte _
      ) As Integer

        ' -1 is what is left when the data call throws and the policy does not rethrow, which lets
        ' callers tell a failure from any value the call itself returned.
        Dim retVal As Integer = -1

        Try

            retVal = Brinofen.Data.RevenueCentreData.qryRENVATECRevenueCentre_Insert( _
                        revenueCentre, isDefault, excludeFromTransactionCount, revenueCentreID)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' Passes the ID, name and both flags to the update call and returns its result, or -1 if an
    ''' error is swallowed. The ID is ByRef here too, although this method only passes it on.
    ''' </summary>
    Public Shared Function UpdateRevenueCentre( _
        ByRef revenueCentreID As Byte, _
        ByVal revenueCentre As String, _
        ByVal isDefault As Boolean, _
        ByVal excludeFromTransactionCount As Boolean _
      ) As Integer

        Dim retVal As Integer = -1

        Try

            retVal = Brinofen.Data.RevenueCentreData.qryRENVATECRevenueCentre_Update( _
                        revenueCentreID, revenueCentre, isDefault, excludeFromTransactionCount)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' Deletes by name rather than ID, so the name given must match the stored revenue centre name.
    ''' </summary>
    Public Shared Function DeleteRevenueCentre( _
        ByVal revenueCentre As String _
      ) As Integer

        Dim retVal As Integer = -1

        Try

            retVal = Brinofen.Data.RevenueCentreData.qryRENVATECRevenueCentre_DeleteByName(revenueCentre)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return retVal

    End Function

#End Region

End Class

End Namespace
