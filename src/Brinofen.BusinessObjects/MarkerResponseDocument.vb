Imports System.Xml

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The answer to a MarkerRequestDocument: a "response" root with success and message attributes and the returned elements.</summary>
    Public Class MarkerResponseDocument
        Inherits XmlDocument

        ''' <summary>
        ''' Creates the response root at once; Success, Message and AddReturn all work through
        ''' DocumentElement and would fail without it.
        ''' </summary>
        Public Sub New()
            AppendChild(CreateElement("response"))
        End Sub

        ''' <summary>
        ''' Stored as value.ToString(), "True" or "False", and read back by comparing with
        ''' Boolean.TrueString; an unset attribute reads as an empty string, so False.
        ''' </summary>
        Public Property Success As Boolean
            Get
                Return DocumentElement.GetAttribute("success") = Boolean.TrueString
            End Get
            Set(value As Boolean)
                DocumentElement.SetAttribute("success", value.ToString())
            End Set
        End Property

        Public Property Message As String
            Get
                Return DocumentElement.GetAttribute("message")
            End Get
            Set(value As String)
                DocumentElement.SetAttribute("message", value)
            End Set
        End Property

        ''' <summary>
        ''' The initializer runs after the constructor, so the root already exists when both
        ''' attributes are set.
        ''' </summary>
        Public Shared Function SimpleError(ByVal message As String) As MarkerResponseDocument
            Return New MarkerResponseDocument() With {.Success = False, .Message = message}
        End Function

        ''' <summary>
        ''' Appends a new empty element under the root and returns it for the caller to fill.
        ''' </summary>
        Public Function AddReturn(ByVal name As String) As XmlNode
            Return DocumentElement.AppendChild(CreateElement(name))
        End Function

    End Class

End Namespace
