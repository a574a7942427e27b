' Stand-in for MediaFoundation (MediaFoundation.dll), the .NET wrapper of Windows Media Foundation
' and its Enhanced Video Renderer. The wrapper is not served from NuGet and the EVR is a Windows
' COM part, so this assembly carries only the types and members commeon calls, under the same
' assembly name and namespaces, so the project builds and runs here. EnhancedVideoRenderer is a
' plain class with no renderer behind it: casting it to a filter interface fails, so the callers'
' error paths run. On Windows the real DLL takes its place.

Namespace MediaFoundation

    Public Interface IMFGetService
        Function GetService(ByVal guidService As Guid, ByVal riid As Guid, ByRef ppvObject As Object) As Integer
    End Interface

    Namespace EVR

        Public Interface IEVRFilterConfig
            Function SetNumberOfStreams(ByVal dwMaxStreams As Integer) As Integer
        End Interface

        Public Class EnhancedVideoRenderer
        End Class

    End Namespace

End Namespace
