Imports System.Reflection

''' <summary>
''' Lets an assembly that the program asks for under another version load from the program's own
''' folder. Patch hooks the resolver once; it is called first in frmServer_Load.
''' </summary>
Public Class SharedAssemblyLoadingPatch
    Private Shared mPatched As Boolean

    Public Shared Sub Patch(sender As Object, e As EventArgs)
        If mPatched Then Exit Sub
        mPatched = True
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf Resolve
    End Sub

    Private Shared Function Resolve(sender As Object, args As ResolveEventArgs) As Assembly
        Dim file As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, New AssemblyName(args.Name).Name & ".dll")
        If IO.File.Exists(file) Then Return Assembly.LoadFrom(file)
        Return Nothing
    End Function
End Class
