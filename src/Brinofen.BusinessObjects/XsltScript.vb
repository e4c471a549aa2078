Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An XSLT script to compile; cached transforms are keyed by the script's kind and id.</summary>
    Public Class XsltScript

        Public Property Id As Integer
        Public Property XmlReader As Xml.XmlReader
        Public Property ShouldCache As Boolean = True

        Public ReadOnly Property GetKey As String
            Get
                Return String.Format("{0}:{1}", [GetType]().Name, Id)
            End Get
        End Property

    End Class

End Namespace
