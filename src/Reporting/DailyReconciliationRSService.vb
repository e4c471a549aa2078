Imports System
Imports System.Data
Imports Brinofen.Data.Reporting.DailyReconciliationRSReportData
Imports Brinofen.BusinessObjects.Reporting

Imports Microsoft.Practices.EnterpriseLibrary
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


Namespace Reporting
    ''' <summary>
    ''' Service for the Daily Reconciliation report sections. Each method takes an Int64 entity ID
    ''' and narrows it to Integer for the query. Failures go through the Service Policy, and a
    ''' swallowed exception makes the method return Nothing.
    ''' </summary>
    Public Class DailyReconciliationRSService

#Region " Public Shared Functions "

        ''' <summary>
        ''' Obtain all the entities in reports 1A and 1B(Reconciliation)
        ''' </summary>
        ''' <param name="entityID">the entity being reported</param>
        ''' <param name="date">the busines day chosen for the report</param>
        ''' <returns>the entity object that corresponds to the result of the report</returns>
        Public Shared Function GetDailyReconciliationRS_Recon(ByVal entityID As Int64, ByVal [date] As DateTime) As BusinessObjects.Reporting.DailyReconciliationRS_Recon

            ' Variable to hold return value
            Dim dailyReconciliationRS_Recon As DailyReconciliationRS_Recon = Nothing

            ' CType narrows entityID to Integer. A value outside the Int32 range throws
            ' OverflowException here, and the Service Policy handles it like any query failure.
            Try

                ' Build full path stored procedure call 
                Using reader As IDataReader = qryMMSReportData_DailyReconciliation_1B_Reader(CType(entityID, Integer), [date])
                    ' Only the first row is read and any further rows are ignored. With no rows,
                    ' the method returns Nothing.
                    If reader.Read Then
                        dailyReconciliationRS_Recon = New DailyReconciliationRS_Recon(reader)
                    End If
                End Using

                ' Check for exception
            Catch ex As Exception

                ' Exception handling and throw
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            ' Return to caller
            Return dailyReconciliationRS_Recon

        End Function

        ''' <summary>
        ''' Obtain all the entities in reports 2A (Summary Per Cashier Per Banking ID).
        ''' </summary>
        ''' <param name="entityID">the entity being reported</param>
        ''' <param name="date">the busines day chosen for the report</param>
        ''' <returns>the entity object that corresponds to the result of the report</returns>
        Public Shared Function GetDailyReconciliationRS_Cashier(ByVal entityID As Int64, ByVal [date] As DateTime) As DailyReconciliationRS_CashierList

            ' Variable to hold result set
            Dim dailyReconciliation_Cashier As DailyReconciliationRS_CashierList = Nothing

            Try
                ' Building full path stored procedure call
                Using reader As IDataReader = qryMMSReportData_DailyReconciliation_2_Reader(CType(entityID, Integer), [date])
                    ' The list is built from the whole reader before it is disposed. Nothing is
                    ' returned only when an exception is swallowed.
                    dailyReconciliation_Cashier = New DailyReconciliationRS_CashierList(reader)
                End Using

                ' Check for exception
            Catch ex As Exception

                ' Handle exception and throw
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            ' Return to caller
            Return dailyReconciliation_Cashier

        End Function

        ''' <summary>
        ''' Obtain all the entities in reports 3A and 3B (Transaction Summary).
        ''' </summary>
        ''' <param name="entityID">the entity being reported</param>
        ''' <param name="Date">the busines day chosen for the report</param>
        ''' <returns>the entity object that corresponds to the result of the report</returns>
        Public Shared Function GetDailyReconciliationRS_Trans(ByVal entityID As Int64, ByVal [date] As DateTime) As DailyReconciliationRS_Trans

            ' Variable to hold results
            Dim dailyReconciliationRS_Trans As DailyReconciliationRS_Trans = Nothing

            Try
                Using reader As IDataReader = qryMMSReportData_DailyReconciliation_3B_Reader(CType(entityID, Integer), [date])
                    ' Single-row report: only the first row is used, and an empty result returns
                    ' Nothing.
                    If reader.Read Then
                        dailyReconciliationRS_Trans = New DailyReconciliationRS_Trans(reader)
                    End If
                End Using

                ' Check exception
            Catch ex As Exception

                ' Handle exceptions
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            ' Return to caller
            Return dailyReconciliationRS_Trans

        End Function

        ''' <summary>
        ''' Obtain all the entities in reports 4A and 4B (Sales VS Range).
        ''' </summary>
        ''' <param name="entityID">the entity being reported</param>
        ''' <param name="Date">the busines day chosen for the report</param>
        ''' <returns>the entity object that corresponds to the result of the report</returns>
        Public Shared Function GetDailyReconciliationRS_SalesVs(ByVal entityID As Int64, ByVal [date] As DateTime) As DailyReconciliationRS_SalesVs

            ' Variable to hold result data
            Dim dailyReconciliationRS_SalesVs As DailyReconciliationRS_SalesVs = Nothing

            Try
                ' Building single value stored procedure call
                Using reader As IDataReader = qryMMSReportData_DailyReconciliation_4B_Reader(CType(entityID, Integer), [date])

                    ' Single-row report: only the first row is used, and an empty result returns
                    ' Nothing.
                    If reader.Read Then

                        dailyReconciliationRS_SalesVs = New DailyReconciliationRS_SalesVs(reader)

                    End If

                End Using

                ' Check for exception
            Catch ex As Exception

                ' Handle exception and throw
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            ' Return to caller
            Return dailyReconciliationRS_SalesVs

        End Function

        ''' <summary>
        ''' Obtain all the entities in reports 5 (Key Indicators).
        ''' </summary>
        ''' <param name="entityID">the entity being reported</param>
        ''' <param name="Date">the busines day chosen for the report</param>
        ''' <returns>the entity object that corresponds to the result of the report</returns>
        Public Shared Function GetDailyReconciliationRS_KeyInd(ByVal entityID As Int64, ByVal [date] As DateTime) As DailyReconciliationRS_KeyIndList

            ' Variable to hold result set
            Dim dailyReconciliation_keyInd As DailyReconciliationRS_KeyIndList = Nothing

            Try
                ' Building full path stored procedure call
                Using reader As IDataReader = qryMMSReportData_DailyReconciliation_5_Reader(CType(entityID, Integer), [date])
                    ' The list consumes the reader inside the Using block. Nothing is returned
                    ' only when an exception is swallowed.
                    dailyReconciliation_keyInd = New DailyReconciliationRS_KeyIndList(reader)
                End Using

                ' Check for exception
            Catch ex As Exception

                ' Handle exception and throw
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            ' Return to caller
            Return dailyReconciliation_keyInd

        End Function

        ''' <summary>
        ''' Obtain all the entities in report 6b (Summary per Service Type Per Banking ID).
        ''' </summary>
        ''' <param name="entityID">the entity being reported</param>
        ''' <param name="Date">the busines day chosen for the report</param>
        ''' <returns>the entity object that corresponds to the result of the report</returns>
        Public Shared Function GetDailyReconciliationRS_ServType(ByVal entityID As Int64, ByVal [date] As DateTime) As DailyReconciliationRS_ServTypeList

            ' Variable to hold result set
            Dim dailyReconciliation_servType As DailyReconciliationRS_ServTypeList = Nothing

            Try
                ' Building full path stored procedure call
                Using reader As IDataReader = qryMMSReportData_DailyReconciliation_6B_Reader(CType(entityID, Integer), [date])
                    ' The list consumes the reader inside the Using block. Nothing is returned
                    ' only when an exception is swallowed.
                    dailyReconciliation_servType = New DailyReconciliationRS_ServTypeList(reader)
                End Using

                ' Check for exception
            Catch ex As Exception

                ' Handle exception and throw
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            ' Return to caller
            Return dailyReconciliation_servType

        End Function

        ''' <summary>
        ''' Obtain all the entities in report 8 (Banking Report)..
        ''' </summary>
        ''' <param name="EntityID">the entity being reported</param>
        ''' <param name="Date">the busines day chosen for the report</param>
        ''' <returns>the entity object that corresponds to the result of the report</returns>
        Public Shared Function GetDailyReconciliationRS_Banking(ByVal EntityID As Int64, ByVal [Date] As DateTime, ByVal BankingTypeID As Integer) As DailyReconciliationRS_Banking

            ' Variable to hold result set
            Dim dailyReconciliationRS_Banking As DailyReconciliationRS_Banking = Nothing

            ' BankingTypeID goes to the query unchanged as a third argument. EntityID is narrowed
            ' to Integer as in the other methods.
            Try
                Using reader As IDataReader = qryMMSReportData_DailyReconciliation_8_Reader(CType(EntityID, Integer), [Date], BankingTypeID)
                    ' Only the first row is read. With no rows, the method returns Nothing.
                    If reader.Read Then
                        dailyReconciliationRS_Banking = New DailyReconciliationRS_Banking(reader)
                    End If
                End Using

                ' Check for exception
            Catch ex As Exception

                ' Handle exception and throw
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            ' Return to caller
            Return dailyReconciliationRS_Banking

        End Function

#End Region

    End Class
End Namespace
