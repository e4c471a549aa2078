Imports Brinofen.MessageQueuing.Messages

Namespace Global.Brinofen.MessageQueuing

    ''' <summary>A message whose payload may travel compressed; a subclass packs and unpacks it.</summary>
    <Serializable()>
    Public MustInherit Class CompressableMessage
        Inherits MxMessageBase

        Public IsCompressed As Boolean
        Public Compressed As Byte()

        <System.Xml.Serialization.XmlIgnore()>
        Public Overrides ReadOnly Property DataSource As IList
            Get
                Return GetDataSource()
            End Get
        End Property

        Protected MustOverride Function GetDataSource() As IList

    End Class

End Namespace
