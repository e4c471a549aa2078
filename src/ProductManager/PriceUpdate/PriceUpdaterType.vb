' Lists the kinds of price updater. POS, with value 1, is the only member.
Namespace ProductManager.PriceUpdate
Public Enum PriceUpdaterType
    POS = 1
End Enum
End Namespace
