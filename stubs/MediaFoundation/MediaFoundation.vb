' Stand-in for MediaFoundation (MediaFoundation.dll), the .NET wrapper of Windows Media Foundation
' and its Enhanced Video Renderer. The wrapper is not served from NuGet and the EVR is a Windows
' COM part, so this assembly carries only the types and members commeon calls, under the same
' assembly name and namespaces, so the project builds and runs here. EnhancedVideoRenderer draws
' nothing: as a DirectShow filter it joins the graph it is added to, and its display control keeps
' the window, rectangle and aspect mode it is given and reports the picture size of the file the
' graph rendered. On Windows the real DLL takes its place.
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies

Namespace MediaFoundation

    Public Interface IMFGetService
        Function GetService(ByVal guidService As Guid, ByVal riid As Guid, ByRef ppvObject As Object) As Integer
    End Interface

    Namespace EVR

        Public Interface IEVRFilterConfig
            Function SetNumberOfStreams(ByVal dwMaxStreams As Integer) As Integer
        End Interface

        Public Class EnhancedVideoRenderer
            Implements DirectShowLib.IBaseFilter, IEVRFilterConfig, IMFGetService

            Friend graph As DirectShowLib.IGraphBuilder
            Private name As String

            Public Function QueryFilterInfo(ByRef pInfo As DirectShowLib.FilterInfo) As Integer Implements DirectShowLib.IBaseFilter.QueryFilterInfo
                pInfo.achName = name
                Return 0
            End Function

            Public Function JoinFilterGraph(pGraph As DirectShowLib.IGraphBuilder, pName As String) As Integer Implements DirectShowLib.IBaseFilter.JoinFilterGraph
                graph = pGraph
                name = pName
                Return 0
            End Function

            Public Function SetNumberOfStreams(dwMaxStreams As Integer) As Integer Implements IEVRFilterConfig.SetNumberOfStreams
                Return 0
            End Function

            ''' <summary>
            ''' The callers ask only for MR_VIDEO_RENDER_SERVICE's IMFVideoDisplayControl.
            ''' </summary>
            Public Function GetService(guidService As Guid, riid As Guid, ByRef ppvObject As Object) As Integer Implements IMFGetService.GetService
                ppvObject = New VideoDisplayControl(Me).GetTransparentProxy()
                Return 0
            End Function
        End Class

        ''' <summary>
        ''' The EVR's IMFVideoDisplayControl. commeon declares that COM interface itself and reaches
        ''' it by its IID, so this proxy answers a cast to an interface of that IID, as QueryInterface
        ''' would, and takes the calls by name.
        ''' </summary>
        Friend Class VideoDisplayControl
            Inherits RealProxy
            Implements IRemotingTypeInfo

            Private Shared ReadOnly IID_IMFVideoDisplayControl As New Guid("a490b1e4-ab84-4d31-a1b2-181e03b1077a")
            Private renderer As EnhancedVideoRenderer
            Private window As IntPtr
            Private destination As DirectShowLib.DsRect
            Private aspectRatioMode As Integer

            Public Sub New(ByVal renderer As EnhancedVideoRenderer)
                MyBase.New(GetType(MarshalByRefObject))
                Me.renderer = renderer
            End Sub

            Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

            Public Function CanCastTo(fromType As Type, o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
                Return fromType.GUID = IID_IMFVideoDisplayControl
            End Function

            Public Overrides Function Invoke(msg As IMessage) As IMessage
                Dim methodCall As IMethodCallMessage = CType(msg, IMethodCallMessage)
                Dim args As Object() = methodCall.Args
                Dim hr As Integer = 0
                Select Case methodCall.MethodName
                    Case "SetVideoWindow"
                        window = CType(args(0), IntPtr)
                    Case "SetAspectRatioMode"
                        aspectRatioMode = CInt(args(0))
                    Case "SetVideoPosition"
                        destination = CType(args(1), DirectShowLib.DsRect)
                    Case "GetNativeVideoSize"
                        Dim width, height As Integer
                        CType(renderer.graph, DirectShowLib.IBasicVideo).GetVideoSize(width, height)
                        args(0) = New System.Drawing.Size(width, height)
                        args(1) = args(0)
                    Case Else
                        hr = &H80004001
                End Select
                Return New ReturnMessage(hr, args, args.Length, methodCall.LogicalCallContext, methodCall)
            End Function
        End Class

    End Namespace

End Namespace
