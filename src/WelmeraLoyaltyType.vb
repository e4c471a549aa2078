' Loyalty reward kinds visible only inside the assembly, with explicit codes that skip from 2 to
' 4.
Imports RENVATEC.Utilities

Friend Enum WelmeraLoyaltyType
    Birthday = 1
    AccountAnniversary = 2
    BuyThree = 4
    TenVisits = 5
    BuyOne = 6
    SizeUpgrade = 7
    FreeMorning = 8
    ProductCoupon = 9
End Enum
