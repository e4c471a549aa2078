' Loads a transfer transaction by ID through ReportingData and returns it as a
' TransactionTransferList, or as a TransactionTransferDetailList whose quantities are converted to
' the configured display units. Each method reads its rows inside a Using block and hands any
' exception to the Enterprise Library "Service Policy". The exception is rethrown only when the
' policy asks. Otherwise the caller gets whatever list was already assigned, which is Nothing if
' the query or the list construction failed.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Inventory.Reporting

Namespace Inventory.Transfers

''' -----------------------------------------------------------------------------
''' Project	 : Brinofen.Services.Inventory.Transfers
''' Class	 : ReportingService
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Provides the access to the stored procedures 
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
    Public Class ReportingService

#Region " Selects "

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Gets the transaction data by using the transfer id
        ''' </summary>
        ''' <returns>TransactionTransferList object</returns>
        ''' <remarks>
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Public Shared Function GetTranscationTransferData(ByVal id As Long) As TransactionTransferList

            Dim list As TransactionTransferList = Nothing

            Try

                ' The Using block disposes the reader as soon as the list constructor returns, so
                ' the list has to read every row it needs during construction.
                Using reader As IDataReader = ReportingData.qryRENVATECReportData_TransactionTransferByID_Reader(id, Nothing)
                    list = New TransactionTransferList(reader)
                End Using

            Catch ex As System.Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return list

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Gets the transaction data by using the transfer id
        ''' </summary>
        ''' <returns>TransactionTransferDetailList object</returns>
        ''' <remarks>
        ''' Quantities are converted to the configured display units.
        ''' </remarks>
        ''' -----------------------------------------------------------------------------
        Public Shared Function GetTranscationTransferDetailData(ByVal id As Long) As TransactionTransferDetailList

            Dim list As TransactionTransferDetailList = Nothing

            Try

                ' Uses the same transfer-by-ID reader as GetTranscationTransferData; only the list
                ' type built from it differs.
                Using reader As IDataReader = ReportingData.qryRENVATECReportData_TransactionTransferByID_Reader(id, Nothing)
                    list = New TransactionTransferDetailList(reader)
                End Using

                ' Read once before the loop, so every detail row is converted with the same
                ' display-unit setting.
                Dim dispUnits = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.DisplayUnits, 0)

                ' The list is assigned before conversion starts. If a conversion throws and the
                ' policy absorbs the exception, the caller receives a list in which only the items
                ' before the failure were converted.
                For Each item As TransactionTransferDetail In list
                    UOMConvertibleService.ConvertToDisplayUnits(item, dispUnits)
                Next

            Catch ex As System.Exception
                If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try

            Return list

        End Function

#End Region

    End Class

End Namespace
