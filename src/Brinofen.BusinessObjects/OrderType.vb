Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Only wraps the OrderTypes enumeration, whose 19 members carry explicit values 0 to 18 in
    ''' alphabetical order; because each value is written out, a new member needs its own unused
    ''' number, and changing a number changes that member's integer form.
    ''' </summary>
    Public Class OrderType

        Public Enum OrderTypes
            ASN = 0
            AutoChoice = 1
            AutoMinMax = 2
            AutoProjected = 3
            AutoSelect = 4
            AutoUpTo = 5
            BlankOrder = 6
            BuildToLevel = 7
            EasyOrder = 8
            OnceOff = 9
            Projected = 10
            ProjectedOrder = 11
            SafetyStock = 12
            StandardOrder = 13
            SuggestedOrder = 14
            SuggestedOrderByLeadTime = 15
            UnitPackTrigger = 16
            UpToBuildToLevel = 17
            WholePackTrigger = 18
        End Enum

    End Class

End Namespace
