Imports System.Xml

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A day/shift marker request: the root's "operation" attribute, and one child element per argument.</summary>
    Public Class MarkerRequestDocument
        Inherits XmlDocument

        ''' <summary>
        ''' Names matched, ignoring case, against the root's operation attribute.
        ''' </summary>
        Public Enum OperationType
            GetData
            UpdateData
        End Enum

        Public ReadOnly Property Operation As OperationType
            Get
                ' Parses on every read: operation="getdata" gives GetData, while a missing
                ' attribute reads as an empty string and Enum.Parse throws.
                Return CType([Enum].Parse(GetType(OperationType), DocumentElement.GetAttribute("operation"), True), OperationType)
            End Get
        End Property

        ''' <summary>
        ''' Treats name as an XPath relative to the root and returns the first match, or Nothing.
        ''' </summary>
        Public Function GetArgument(ByVal name As String) As XmlNode
            Return DocumentElement.SelectSingleNode(name)
        End Function

    End Class

End Namespace
