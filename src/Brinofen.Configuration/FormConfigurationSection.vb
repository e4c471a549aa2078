Imports System.Configuration

Namespace Global.Brinofen.Configuration.Forms

    ''' <summary>
    ''' The form wizards of the host's configuration file, e.g.
    ''' &lt;forms&gt;&lt;wizards&gt;&lt;wizard name="Setup"&gt;&lt;steps&gt;&lt;step name="Store" stepType="Form" form="Store"/&gt;...
    ''' </summary>
    Public Class FormConfigurationSection
        Inherits ConfigurationSection

        ''' <summary>
        ''' AddItemName makes each child a &lt;wizard&gt; element instead of the collection's
        ''' default &lt;add&gt;.
        ''' </summary>
        <ConfigurationProperty("wizards")>
        <ConfigurationCollection(GetType(WizardConfigurationElement), AddItemName:="wizard")>
        Public ReadOnly Property Wizards As NamedElementCollection(Of WizardConfigurationElement)
            Get
                ' The configuration system builds this collection from the wizards element; when
                ' that element is absent the property still gives an empty collection, not
                ' Nothing.
                Return CType(Me("wizards"), NamedElementCollection(Of WizardConfigurationElement))
            End Get
        End Property

    End Class

    Public Class WizardConfigurationElement
        Inherits NamedElement

        ''' <summary>
        ''' Steps are read from &lt;step&gt; children, in file order.
        ''' </summary>
        <ConfigurationProperty("steps")>
        <ConfigurationCollection(GetType(StepConfigurationElement), AddItemName:="step")>
        Public ReadOnly Property Steps As NamedElementCollection(Of StepConfigurationElement)
            Get
                Return CType(Me("steps"), NamedElementCollection(Of StepConfigurationElement))
            End Get
        End Property

    End Class

    Public Class StepConfigurationElement
        Inherits NamedElement

        Public Enum StepClass
            Form
            UserControl
        End Enum

        ''' <summary>
        ''' A step without a stepType attribute reads as Form; the attribute text must name an enum
        ''' member, or loading the section fails.
        ''' </summary>
        <ConfigurationProperty("stepType", DefaultValue:=StepClass.Form)>
        Public ReadOnly Property StepType As StepClass
            Get
                Return CType(Me("stepType"), StepClass)
            End Get
        End Property

        <ConfigurationProperty("form")>
        Public ReadOnly Property Form As String
            Get
                ' Unlike stepType, form, formUsage and control have no default, and a missing
                ' attribute reads as an empty string rather than Nothing.
                Return CStr(Me("form"))
            End Get
        End Property

        <ConfigurationProperty("formUsage")>
        Public ReadOnly Property FormUsage As String
            Get
                Return CStr(Me("formUsage"))
            End Get
        End Property

        <ConfigurationProperty("control")>
        Public ReadOnly Property Control As String
            Get
                Return CStr(Me("control"))
            End Get
        End Property

    End Class

    Public MustInherit Class NamedElement
        Inherits ConfigurationElement

        ''' <summary>
        ''' IsKey makes the name the element's identity: two wizards, or two steps in one wizard,
        ''' with the same name make loading fail, and IsRequired makes a missing name fail too.
        ''' </summary>
        <ConfigurationProperty("name", IsKey:=True, IsRequired:=True)>
        Public ReadOnly Property Name As String
            Get
                Return CStr(Me("name"))
            End Get
        End Property

    End Class

    ''' <summary>Elements in file order, found by name (Nothing for an unknown name).</summary>
    Public Class NamedElementCollection(Of TElement As {NamedElement, New})
        Inherits ConfigurationElementCollection
        Implements IEnumerable(Of TElement)

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As TElement
            Get
                Return CType(BaseGet(name), TElement)
            End Get
        End Property

        ''' <summary>
        ''' The configuration system calls this for each child element it reads; the New constraint
        ''' on TElement is what allows New TElement().
        ''' </summary>
        Protected Overrides Function CreateNewElement() As ConfigurationElement
            Return New TElement()
        End Function

        ''' <summary>
        ''' The Name returned here is the key used by the string indexer's BaseGet and by the
        ''' duplicate check.
        ''' </summary>
        Protected Overrides Function GetElementKey(ByVal element As ConfigurationElement) As Object
            Return CType(element, TElement).Name
        End Function

        ''' <summary>
        ''' Walks indexes 0 to Count-1 through BaseGet, which gives typed For Each and LINQ in file
        ''' order; with three steps it yields indexes 0, 1 and 2. Count is read when the enumerator
        ''' is created.
        ''' </summary>
        Public Overloads Function GetEnumerator() As IEnumerator(Of TElement) Implements IEnumerable(Of TElement).GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(i) CType(BaseGet(i), TElement)).GetEnumerator()
        End Function

    End Class

End Namespace
