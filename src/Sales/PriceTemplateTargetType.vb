' Numbers the targets a price template can address, from POS (0) to promotion and delivery (6, 7).
Namespace Sales
Public Enum PriceTemplateTargetType
    TargetPos = 0
    TargetOnline = 1
    TargetCallCentre = 2
    TargetSms = 3
    TargetDineIn = 4
    TargetDriveThrough = 5
    TargetPromotion = 6
    TargetDelivery = 7
End Enum
End Namespace
