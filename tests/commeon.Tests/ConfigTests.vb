Imports Xunit

''' <summary>
''' The settings dialogs' rules that load under Mono.
''' </summary>
Public Class ConfigTests
    ''' <summary>
    ''' The filter lists show the DirectShow filters sorted by name the way frmConfig's and
    ''' frmConfigSeekPreviewFilter's Load sort them; case does not split the order.
    ''' </summary>
    <Fact>
    Public Sub FiltersAreSortedByNameIgnoringCase()
        Dim names = {"ffdshow Audio Decoder", "AC3Filter", "LAV Video Decoder", "ac3 Parser"}
        Dim afa = names.Select(Function(n) New commeon.clsAddFilter With {.filterName = n, .clsid = "{" & n & "}"}).ToArray()
        Array.Sort(afa, New commeon.clsAddFilterSorter)
        Assert.Equal({"ac3 Parser", "AC3Filter", "ffdshow Audio Decoder", "LAV Video Decoder"}, afa.Select(Function(af) af.filterName).ToArray())
    End Sub
End Class
