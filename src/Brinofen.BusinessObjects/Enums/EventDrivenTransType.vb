Namespace Global.Brinofen.BusinessObjects.Enums

    ''' <summary>
    ''' Event-driven types raised by mobile reversal transactions; compared with a message's Short
    ''' EventDrivenType. The numbers are not given by the code that uses them and are chosen clear of
    ''' the EventDrivenType values.
    ''' </summary>
    Public Enum EventDrivenTransType As Short
        ReverseCashSaleService = 101
        ReverseCashPayment = 102
    End Enum

End Namespace
