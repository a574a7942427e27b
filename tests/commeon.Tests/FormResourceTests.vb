Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Resources
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Xunit

' Mono's GDI+ is not thread-safe: forms created by two test classes at once crash the test host.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each form's designer reads its icon and images with ComponentResourceManager(GetType(frmX)) from
''' commeon.frmX.resources (src/frmX.resx); frmCommentArt and frmCommentList read My.Resources.
''' A missing .resources stops the form from opening; a missing key leaves Nothing where the
''' designer wants an image (and an ImageList without the images it names).
''' </summary>
Public Class FormResourceTests
    ' forms that load under Mono: no field of a WPF type in any of their files
    <Theory>
    <InlineData("frmCommentDetail")>
    <InlineData("frmCommentListConfig")>
    <InlineData("frmConfigSeekPreviewFilter")>
    <InlineData("frmIeCompoLogin")>
    <InlineData("frmKeyBindConfig")>
    <InlineData("frmKeyBindEdit")>
    <InlineData("frmMaintenance")>
    <InlineData("frmMaintenanceUser")>
    <InlineData("frmMovieCut")>
    <InlineData("frmNgBatchEdit")>
    <InlineData("frmStatisticsDetail")>
    <InlineData("frmTimeStretch")>
    <InlineData("frmToGif")>
    <InlineData("frmTranslate")>
    <InlineData("frmWebView2LoginNico")>
    <InlineData("frmWebView2LoginYoutube")>
    Public Sub FormOpensWithItsResources(name As String)
        Dim formType = GetType(commeon.frmKeyBindEdit).Assembly.GetType("commeon." & name, True)
        Using f = CType(Activator.CreateInstance(formType), Form)
            Dim resources As New System.ComponentModel.ComponentResourceManager(formType)
            Assert.Equal(CType(resources.GetObject("$this.Icon"), Icon).Size, f.Icon.Size)
        End Using
    End Sub

    <Fact>
    Public Sub EveryKeyADesignerReadsIsInItsResx()
        Dim asm = GetType(commeon.frmKeyBindEdit).Assembly
        Dim read = 0
        For Each file In Directory.GetFiles(SrcDir(), "*.vb")
            Dim code = System.IO.File.ReadAllText(file)
            Dim form = Regex.Match(code, "ComponentResourceManager\(GetType\((\w+)\)\)")
            If Not form.Success Then Continue For
            Dim rm As New ResourceManager("commeon." & form.Groups(1).Value, asm)
            For Each m As Match In Regex.Matches(code, "resources\.GetObject\(""([^""]+)""\), System\.[\w.]+\.(\w+)\)")
                Dim value = rm.GetObject(m.Groups(1).Value)
                Assert.True(value IsNot Nothing, form.Groups(1).Value & ": " & m.Groups(1).Value)
                Select Case m.Groups(2).Value
                    Case "Icon" : Assert.IsType(Of Icon)(value)
                    Case "Image" : Assert.IsAssignableFrom(Of Image)(value)
                    Case "ImageListStreamer"
                        ' the ImageList holds every image the designer names with SetKeyName
                        Using il As New ImageList()
                            il.ImageStream = CType(value, ImageListStreamer)
                            Dim list = m.Groups(1).Value.Split("."c)(0)
                            Dim named = Regex.Matches(code, "Me\." & list & "\.Images\.SetKeyName\((\d+)").Count
                            Assert.True(named > 0 AndAlso il.Images.Count >= named, list)
                        End Using
                End Select
                read += 1
            Next
        Next
        Assert.True(read >= 58, read.ToString())
    End Sub

    <Fact>
    Public Sub MyResourcesHoldTheImagesTheDesignersUse()
        Dim module1 = GetType(commeon.frmKeyBindEdit).Assembly.GetType("commeon.My.Resources.Resources", True)
        Dim names As New HashSet(Of String)
        For Each file In Directory.GetFiles(SrcDir(), "*.vb")
            For Each m As Match In Regex.Matches(System.IO.File.ReadAllText(file), "My\.Resources\.Resources\.(\w+)")
                names.Add(m.Groups(1).Value)
            Next
        Next
        Assert.NotEmpty(names)
        For Each name In names
            Dim p = module1.GetProperty(name, BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public)
            Assert.True(p IsNot Nothing, name)
            Assert.IsType(Of Bitmap)(p.GetValue(Nothing))
        Next
    End Sub

    Private Shared Function SrcDir() As String
        Dim d = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until File.Exists(Path.Combine(d.FullName, "src", "commeon.vbproj"))
            d = d.Parent
        Loop
        Return Path.Combine(d.FullName, "src")
    End Function
End Class
