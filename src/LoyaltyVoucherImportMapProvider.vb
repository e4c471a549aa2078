' Maps loyalty-voucher import rows onto LoyaltyVoucherImport records. It uses a column-position
' map, a same-name action-item map, and an XML map in which each field is an attribute of a
' LOYALTYVOUCHER element. CreateRecord fills a record from a field dictionary and then calls
' PopulateRecordInternals, which resolves the card number to a customer and the scheme name to a
' scheme ID. The scheme lookup goes through an ISchemeService that is resolved from the IoC
' container on first use and kept for the life of the provider instance.
Imports Brinofen.BusinessObjects
Imports Brinofen.Common

Public Class LoyaltyVoucherImportMapProvider
    Inherits ImportMapBaseProvider

#Region "Private Variables"
    ''' <summary>
    ''' Holds the scheme service once resolved; it stays Nothing until SchemeService is first read.
    ''' </summary>
    Dim _schemeService As Services.Loyalty.Interfaces.ISchemeService
#End Region

#Region "Internal Dependencies"
    Private ReadOnly Property SchemeService As Services.Loyalty.Interfaces.ISchemeService
        Get
            ' Resolution happens once per provider instance, and later reads reuse the cached
            ' service.
            If _schemeService Is Nothing Then
                _schemeService = IoC.Resolve(Of Services.Loyalty.Interfaces.ISchemeService)()
            End If
            Return _schemeService
        End Get
    End Property
#End Region

    Public Overrides Function CreateRecord(dictionary As System.Collections.IDictionary) As Brinofen.BusinessObjects.IImportable

        Dim importRecord = New LoyaltyVoucherImport(dictionary)
        Me.PopulateRecordInternals(importRecord)

        Return importRecord
    End Function

    Public Overrides Sub InitialisePositionMapping(mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        mapping.Clear()
        ' Zero-based column order: CardNumber is the first column and DateExpires the fifth.
        mapping.Add("CardNumber", 0)
        mapping.Add("LoyaltyScheme", 1)
        mapping.Add("VoucherValue", 2)
        mapping.Add("DateIssued", 3)
        mapping.Add("DateExpires", 4)
    End Sub

    Public Overrides Sub InitialiseActionItemMapping(mapping As System.Collections.Generic.Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("CardNumber", "CardNumber")
        mapping.Add("LoyaltyScheme", "LoyaltyScheme")
        mapping.Add("VoucherValue", "VoucherValue")
        mapping.Add("DateIssued", "DateIssued")
        mapping.Add("DateExpires", "DateExpires")
    End Sub

    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim sb = New System.Text.StringBuilder
        With sb
            .Append("   <LOYALTYVOUCHER MapsTo=""LOYALTYVOUCHER"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of LoyaltyVoucherImport)"">")
            ' Unlike the element-based cost map, each voucher field is marked with NodeType
            ' Attribute, so it is expected as an attribute on the LOYALTYVOUCHER node.
            .Append("   <CardNumber MapsTo=""CardNumber"" NodeType=""Attribute"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <LoyaltyScheme MapsTo=""LoyaltyScheme"" NodeType=""Attribute"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <VoucherValue MapsTo=""VoucherValue"" NodeType=""Attribute"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <DateIssued MapsTo=""DateIssued"" NodeType=""Attribute"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <DateExpires MapsTo=""DateExpires"" NodeType=""Attribute"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   </LOYALTYVOUCHER>")
        End With
        mapping.LoadXml(sb.ToString())
    End Sub

    Public Overrides Function CreateEmptyRecord() As Brinofen.BusinessObjects.IImportable
        Return New LoyaltyVoucherImport(LoyaltyVoucherImport.Empty)
    End Function

    Public Overrides Sub PopulateRecordInternals(importRecord As Brinofen.BusinessObjects.IImportable)
        With DirectCast(importRecord, LoyaltyVoucherImport)
            'Resolve customer information for the card
            Dim card = RewardsCustomerCardsService.GetRewardsCustomerCardsByCardNumber(.CardNumber)
            ' Both checks guard the assignment, so an unknown card or a card with no linked
            ' customer leaves CustomerInformationID as it was.
            If (card IsNot Nothing) Then
                If (card.CustomerInformationID.HasValue) Then
                    .CustomerInformationID = card.CustomerInformationID.Value
                End If
            End If

            'Sets the loyalty scheme id
            Dim scheme = Me.SchemeService.GetScheme(.LoyaltyScheme)
            ' An unmatched scheme name leaves LoyaltySchemeID as it was; the lookup goes through
            ' the SchemeService property, so the container is consulted only on the first record.
            If (scheme IsNot Nothing) Then
                .LoyaltySchemeID = scheme.SchemeId
            End If
        End With
    End Sub
End Class
