''' <summary>
''' Serializable Short codes for report provider kinds, ranging from the base provider to compressed
''' all-entity providers.
''' </summary>
<Serializable()> Public Enum ProviderType As Short
    Base = 0
    XsltReport = 1
    Combined = 2
    Compressed = 3
    CombinedForAllEntities = 4
    CompressedForAllEntities = 5
End Enum
