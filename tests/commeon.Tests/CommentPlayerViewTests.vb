Imports System.Resources
Imports Xunit

''' <summary>
''' CommentPlayerWindow.InitializeComponent (CommentPlayerWindow.g.vb) loads "/commeon;component/commentplayer.xaml":
''' the compiled view must stand in the assembly's WPF resources under that name.
''' </summary>
Public Class CommentPlayerViewTests
    <Fact>
    Public Sub CommentPlayerViewIsInTheResourcesUnderTheNameInitializeComponentLoads()
        Dim keys As New List(Of String)
        Using stream = GetType(commeon.clsEncrypt).Assembly.GetManifestResourceStream("commeon.g.resources"),
              reader As New ResourceReader(stream)
            For Each entry As DictionaryEntry In reader
                keys.Add(CStr(entry.Key))
            Next
        End Using
        Assert.Contains("commentplayer.baml", keys)
    End Sub
End Class
