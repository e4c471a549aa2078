' Builds the vendor account-code list for the accounting system named in configuration. It keeps
' one mapping per distinct non-blank account number, sorts them by number, and prefixes each name
' with its number.
Imports Brinofen.BusinessObjects

Public Class AccSystemAccCodeService

    Public Shared Function GetVendorAccountCodeList() As IEnumerable(Of ExportEntityAccSystemVendorMapping)

        Dim accSystems As AccountSystemList = Brinofen.Services.AccountingService.ListAllAccountSystems
        Dim clymAccSystem As String = Brinofen.Services.ConfigurationService.GetConfigurationString(ConfigurationEnum.AccSystem, 0)

        ' SingleOrDefault throws if more than one system matches the configured name. No match
        ' returns an empty list.
        Dim accSystem As AccountSystem = accSystems.SingleOrDefault(Function(x) x.AccSystem = clymAccSystem)

        If accSystem Is Nothing Then
            Return New List(Of ExportEntityAccSystemVendorMapping)
        End If

        Dim accSystemID As Int64 = accSystem.AccSystemID
        Dim mapping As ExportEntityAccSystemVendorMappingList = Brinofen.Services.AccountingService.ListAllExportEntityAccSystemVendorMappings(1, accSystemID)

        ' In VB, <> "" also drops Nothing account numbers. Duplicate numbers keep only their first
        ' mapping.
        Dim outAccounts = mapping.Where(Function(x) x.AccountNumber <> "").GroupBy(Function(x) x.AccountNumber) _
                        .Select(Function(y) y.First).OrderBy(Function(z) z.AccountNumber)
        For Each account In outAccounts
            ' For example, number "4000" with name "Sales" becomes "4000 - Sales".
            account.AccountName = account.AccountNumber + " - " + account.AccountName
        Next

        Return outAccounts

    End Function


End Class
