' Distinguishes tax-zone mappings for sales (1) from purchases (2).
Namespace ExportAndImports
Public Enum TaxZoneMappingTypeEnum
    Sales = 1
    Purchases
End Enum
End Namespace
