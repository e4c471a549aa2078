Namespace Global.Brinofen.BusinessObjects.AutoNotification

    ''' <summary>Marks a notice type whose e-mail may carry the notified records as an XSLT-transformed XML attachment.</summary>
    <AttributeUsage(AttributeTargets.Field)>
    Public NotInheritable Class SupportsXSLTTransformationAttribute
        Inherits Attribute
    End Class

End Namespace
