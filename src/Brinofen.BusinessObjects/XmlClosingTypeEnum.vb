Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The action item types a closing check looks at: order cut-offs are order action items (ActionItem.ActionType.Order).</summary>
    Public Enum XmlClosingTypeEnum As Short
        OrderCutOff = 2
    End Enum

End Namespace
