' Plain stand-in for PADS Layout (PowerPCB), a CAD host that does not exist here: the open layout's
' name, components and assembly options. Made with a layout, it counts as the running PADS, as a
' started PADS would for GetObject; Quit ends that.

Namespace PowerPCB

    Public Class Application
        Public ReadOnly ActiveDocument As Document

        ''' <summary>
        ''' A layout of the given file; add its parts with ActiveDocument.AddComponent and its
        ''' options with ActiveDocument.AddAssemblyOption.
        ''' </summary>
        Public Sub New(ByVal sFullName As String)
            ActiveDocument = New Document With {.FullName = sFullName}
            RunningObjects.Running("PowerPCB.Application") = Me
        End Sub

        Public Sub Quit()
            RunningObjects.Running.Remove("PowerPCB.Application")
        End Sub
    End Class

    Public Class Document
        Public FullName As String
        Public ReadOnly Components As New objects
        Public ReadOnly AssemblyOptions As New objects

        Public ReadOnly Property Name As String
            Get
                Return IO.Path.GetFileName(Replace(FullName, "\", "/"))
            End Get
        End Property

        Public Function AddComponent(ByVal sName As String, ByVal sPartType As String, ByVal sDecal As String) As Component
            Dim cmp As New Component With {.Name = sName, .PartType = sPartType, .Decal = sDecal, .Parent = Me}
            Components.Items.Add(cmp)
            Return cmp
        End Function

        ''' <summary>
        ''' A new option holds every component installed as it is; change its own components to
        ''' leave out or substitute parts.
        ''' </summary>
        Public Function AddAssemblyOption(ByVal sName As String) As AssemblyOption
            Dim opt As New AssemblyOption With {.Name = sName}
            For Each cmp As Component In Components
                opt.Components.Items.Add(New Component With {.Name = cmp.Name, .PartType = cmp.PartType, .Decal = cmp.Decal, .Parent = Me})
            Next
            AssemblyOptions.Items.Add(opt)
            Return opt
        End Function
    End Class

    Public Class AssemblyOption
        Public Name As String
        Public ReadOnly Components As New objects
    End Class

    Public Class Component
        Public Name As String
        Public PartType As String
        Public Decal As String
        Public Parent As Document
        Public Installed As Boolean = True
        Public Substituted As Boolean
    End Class

    ''' <summary>
    ''' Items by position from 1, or by name.
    ''' </summary>
    Public Class objects
        Implements IEnumerable
        Friend Items As New List(Of Object)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                If TypeOf Index Is String Then Return Items.Find(Function(o) String.Equals(o.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Return Items(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

End Namespace
