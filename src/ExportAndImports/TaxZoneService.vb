' Gives the export and import code static access to tax zone data, with each method running one
' TaxZoneData query. Read methods open a data reader inside a Using block and pass it to a
' TaxZoneList or TaxZoneMappingTypeList constructor to build the result. The Using block then
' disposes the reader. Write methods copy the fields of an AccountExportTaxMapping into the insert
' or update query and return its integer result. No state is kept between calls, so they can be
' made in any order.
Imports System.Collections.Generic
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports MMS.Utilities
Imports Brinofen.BusinessObjects.ExportAndImports
Imports Brinofen.Data
Imports Brinofen.Exports.Interfaces
Imports Brinofen.Services.ExportAndImports

Namespace ExportAndImports


    Public Class TaxZoneService
        
        ''' <summary>
        ''' Lists every tax zone the query returns. The list is fully built before the Using block
        ''' closes the reader, so it stays usable afterwards.
        ''' </summary>
        Public Shared Function GetTaxZones() As TaxZoneList
            ' Nothing is what the caller receives when the exception policy handles a failure
            ' without asking for a rethrow.
            GetTaxZones = Nothing
            Try
                Using idr As IDataReader = TaxZoneData.qryMMSExportData_ListTaxZones_Reader()
                    GetTaxZones = New TaxZoneList(idr, True)
                End Using
            Catch ex As Exception
                ' HandleException applies the configured "Service Policy" and returns True when
                ' that policy wants the exception rethrown. Throw then keeps the original stack
                ' trace, and every method in this class follows the same pattern.
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
        End Function

        Public Shared Function GetTaxZonesByTaxMappingType(taxMappingType As TaxZoneMappingTypeEnum) As TaxZoneList
            GetTaxZonesByTaxMappingType = Nothing
            Try
                Using idr As IDataReader = TaxZoneData.qryMMSExportData_ListTaxZonesByTaxMappingType_Reader(taxMappingType)
                    GetTaxZonesByTaxMappingType = New TaxZoneList(idr, True)
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
        End Function

        Public Shared Function GetTaxZonesByTaxType(listOfTaxTypes As List(Of Int32)) As TaxZoneList
            GetTaxZonesByTaxType = Nothing
            ' General.SplitIds turns the tax type IDs into one string before the Try block is
            ' entered, so an exception from this conversion does not pass through the service
            ' policy.
            Dim commaSeperatedAttributeDefinitonIDs As String = General.SplitIds(listOfTaxTypes)
            Try
                Using idr As IDataReader = TaxZoneData.qryMMSExportData_ListTaxZonesByTaxType_Reader(commaSeperatedAttributeDefinitonIDs)
                    GetTaxZonesByTaxType = New TaxZoneList(idr, True)
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
        End Function

        Public Shared Function GetTaxZonesByExportEntityAccSystemItemMapping(exportEntityID As Int64, accSystemID As Int64, itemMappingLevel As String, taxMappingTypeID As Int32) As TaxZoneList
            GetTaxZonesByExportEntityAccSystemItemMapping = Nothing
            Try
                ' All four filter values go to the data layer unchanged, and nothing checks them
                ' here.
                Using idr As IDataReader = TaxZoneData.qryMMSExportData_ListTaxZonesByExportEntityAccSystemItemMapping_Reader(exportEntityID, accSystemID, itemMappingLevel, taxMappingTypeID)
                    GetTaxZonesByExportEntityAccSystemItemMapping = New TaxZoneList(idr, True)
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
        End Function

        ''' <summary>
        ''' Returns the scalar the existence query yields for the description. No default is
        ''' assigned, so a failure the policy swallows returns 0.
        ''' </summary>
        Public Shared Function CheckTaxZoneExists(taxZoneDesc As String) As Int32
            Try
                CheckTaxZoneExists = TaxZoneData.qryMMSExportData_CheckTaxZoneExists_Scalar(taxZoneDesc)
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
        End Function

        Public Shared Function InsertTaxZone(accountExportTaxMapping As AccountExportTaxMapping) As Int32
            ' -1 is what the caller sees when the insert fails and the policy does not rethrow.
            ' Otherwise the query's own result replaces it.
            InsertTaxZone = -1
            Try
                With accountExportTaxMapping
                    ' The ten properties are passed by position, and UpdateTaxZone sends the
                    ' identical list in the identical order to its own query.
                    InsertTaxZone = TaxZoneData.qryMMSExportData_TaxZone_Insert(.ExportEntityID, .AccSystemID, .ItemMappingLevel, .ItemMappingID, .TaxZoneDesc, .AccountName, .AccountNumber, .TaxTypeID, .TaxRate, .TaxMappingTypeID)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
        End Function

        Public Shared Function UpdateTaxZone(accountExportTaxMapping As AccountExportTaxMapping) As Int32
            UpdateTaxZone = -1
            Try
                With accountExportTaxMapping
                    UpdateTaxZone = TaxZoneData.qryMMSExportData_TaxZone_Update(.ExportEntityID, .AccSystemID, .ItemMappingLevel, .ItemMappingID, .TaxZoneDesc, .AccountName, .AccountNumber, .TaxTypeID, .TaxRate, .TaxMappingTypeID)
                End With
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
        End Function

        ''' <summary>
        ''' Reads the available mapping types into a TaxZoneMappingTypeList, using the same
        ''' reader-to-list pattern as the tax zone lists.
        ''' </summary>
        Public Shared Function GetTaxZoneMappingTypes() As TaxZoneMappingTypeList
            GetTaxZoneMappingTypes = Nothing
            Try
                Using idr As IDataReader = TaxZoneData.qryMMSExportData_GetTaxZoneMappingTypes_Reader()
                    GetTaxZoneMappingTypes = New TaxZoneMappingTypeList(idr, True)
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
        End Function


    End Class

End Namespace
