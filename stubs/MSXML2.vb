' Replacement for Microsoft's XML library (MSXML2.DOMDocument) of Windows, which does not exist
' here: only an element whose bin.base64 typed value reads back as base64 text.
Namespace MSXML2

    Public Class DOMDocument
        Public Function createElement(ByVal sName As String) As Element
            Return New Element
        End Function
    End Class

    Public Class Element
        Public DataType As String
        Private bValue() As Byte

        Public Property nodeTypedValue As Object
            Get
                Return bValue
            End Get
            Set(ByVal value As Object)
                bValue = value
            End Set
        End Property

        Public ReadOnly Property Text As String
            Get
                Return Convert.ToBase64String(bValue)
            End Get
        End Property
    End Class

End Namespace
