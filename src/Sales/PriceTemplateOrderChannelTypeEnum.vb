' Numbers the order channels a price template applies to, from in-store (0) to SMS (3).
Namespace Sales
Public Enum PriceTemplateOrderChannelTypeEnum
    InStore = 0
    Online = 1
    PhoneCall = 2
    SMS = 3
End Enum
End Namespace
