' Lists the stock adjustment kinds, with Invalid at zero and the transaction types numbered upward
' from one.
Option Strict On

Public Enum StockAdjustType
    Invalid = 0
    TRX_SPOILAGE_TYPE
    TRX_PURCHASE_TYPE
    TRX_IV_PURCHASE_RETURN_TYPE
    TRX_INTERNAL_USE_TYPE
    TRX_EOD_VARIANCE
    TRX_SAMPLING_TYPE
End Enum
