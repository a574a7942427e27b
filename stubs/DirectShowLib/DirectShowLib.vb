' Stand-in for DirectShowLib (DirectShowLib-2005.dll), the .NET wrapper of Windows DirectShow.
' The wrapper is not served from NuGet and DirectShow's COM parts exist only on Windows, so this
' assembly carries only the types and members commeon calls, under the same assembly name and
' namespace, so the project builds and runs here. FilterGraph decodes and shows nothing: it keeps
' the graph's state, position, rate, volume and balance, and reads the duration and picture size
' of the file it renders with TagLib#. On Windows the real DLL takes its place.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

Namespace DirectShowLib

    <Flags>
    Public Enum AMSeekingSeekingFlags
        NoPositioning = 0
        AbsolutePositioning = 1
        SeekToKeyFrame = 4
    End Enum

    <Flags>
    Public Enum AMStreamSelectInfoFlags
        Disabled = 0
    End Enum

    <Flags>
    Public Enum AMStreamSelectEnableFlags
        Enable = 1
    End Enum

    <Flags>
    Public Enum CDef
        None = 0
    End Enum

    Public Enum OABool
        [False] = 0
        [True] = -1
    End Enum

    <Flags>
    Public Enum WindowStyle
        Child = &H40000000
        ClipSiblings = &H4000000
    End Enum

    ''' <summary>
    ''' A 64-bit position in 100-nanosecond units, passed by reference to IMediaSeeking.
    ''' </summary>
    Public Class DsLong
        Friend Value As Long

        Public Sub New(ByVal Value As Long)
            Me.Value = Value
        End Sub

        Public Shared Widening Operator CType(ByVal l As Long) As DsLong
            Return New DsLong(l)
        End Operator
    End Class

    Public Class DsRect
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer

        Public Shared Function FromRectangle(ByVal r As System.Drawing.Rectangle) As DsRect
            Return New DsRect With {.left = r.Left, .top = r.Top, .right = r.Right, .bottom = r.Bottom}
        End Function
    End Class

    Public Structure DsCAUUID
        Public cElems As Integer
        Public pElems As IntPtr
    End Structure

    Public Structure FilterInfo
        Public achName As String
        ''' <summary>The graph the filter is in (the real one is IFilterGraph, which IGraphBuilder extends).</summary>
        Public pGraph As IGraphBuilder
    End Structure

    Public Class AMMediaType
    End Class

    Public Class DsUtils
        ''' <summary>
        ''' Frees the format block and the object a media type holds. The stand-in's AMMediaType
        ''' holds neither, so there is nothing to free.
        ''' </summary>
        Public Shared Sub FreeAMMediaType(ByVal mt As AMMediaType)
        End Sub
    End Class

    Public Interface IBaseFilter
        Function QueryFilterInfo(ByRef pInfo As FilterInfo) As Integer
        ''' <summary>
        ''' The graph calls this on AddFilter and, with Nothing, on RemoveFilter (the real one takes
        ''' IFilterGraph, which IGraphBuilder extends).
        ''' </summary>
        Function JoinFilterGraph(ByVal pGraph As IGraphBuilder, ByVal pName As String) As Integer
    End Interface

    Public Interface IEnumFilters
        Function [Next](ByVal cFilters As Integer, ByVal ppFilter As IBaseFilter(), ByVal pcFetched As IntPtr) As Integer
    End Interface

    Public Interface IGraphBuilder
        Function AddFilter(ByVal pFilter As IBaseFilter, ByVal pName As String) As Integer
        Function RemoveFilter(ByVal pFilter As IBaseFilter) As Integer
        Function EnumFilters(ByRef ppEnum As IEnumFilters) As Integer
    End Interface

    Public Interface IMediaControl
        Function Run() As Integer
        Function Pause() As Integer
        Function [Stop]() As Integer
        Function RenderFile(ByVal strFilename As String) As Integer
    End Interface

    Public Interface IMediaSeeking
        Function SetPositions(ByVal pCurrent As DsLong, ByVal dwCurrentFlags As AMSeekingSeekingFlags, ByVal pStop As DsLong, ByVal dwStopFlags As AMSeekingSeekingFlags) As Integer
        Function GetCurrentPosition(ByRef pCurrent As Long) As Integer
        Function SetRate(ByVal dRate As Double) As Integer
        Function GetDuration(ByRef pDuration As Long) As Integer
    End Interface

    Public Interface IVideoWindow
        Function put_WindowStyle(ByVal windowStyle As WindowStyle) As Integer
        Function put_AutoShow(ByVal autoShow As OABool) As Integer
        Function put_Visible(ByVal visible As OABool) As Integer
        Function put_Owner(ByVal owner As IntPtr) As Integer
        Function SetWindowPosition(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
    End Interface

    Public Interface IBasicVideo
        Function SetDestinationPosition(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
        Function GetVideoSize(ByRef pWidth As Integer, ByRef pHeight As Integer) As Integer
    End Interface

    Public Interface IBasicAudio
        Function put_Volume(ByVal lVolume As Integer) As Integer
        Function put_Balance(ByVal lBalance As Integer) As Integer
        Function get_Balance(ByRef plBalance As Integer) As Integer
    End Interface

    Public Interface IAMStreamSelect
        Function Count(ByRef pcStreams As Integer) As Integer
        Function Info(ByVal lIndex As Integer, ByRef ppmt As AMMediaType, ByRef pdwFlags As AMStreamSelectInfoFlags, ByRef plcid As Integer, ByRef pdwGroup As Integer, ByRef ppszName As String, ByRef ppObject As Object, ByRef ppUnk As Object) As Integer
        Function Enable(ByVal lIndex As Integer, ByVal dwFlags As AMStreamSelectEnableFlags) As Integer
    End Interface

    Public Interface ICreateDevEnum
        Function CreateClassEnumerator(ByVal pType As Guid, ByRef ppEnumMoniker As IEnumMoniker, ByVal dwFlags As CDef) As Integer
    End Interface

    Public Interface IErrorLog
    End Interface

    ''' <summary>
    ''' The GUID is IPropertyBag's IID, which the callers pass to IMoniker.BindToStorage.
    ''' </summary>
    <Guid("55272A00-42CB-11CE-8135-00AA004BB851")>
    Public Interface IPropertyBag
        Function Read(ByVal pszPropName As String, ByRef pVar As Object, ByVal pErrorLog As IErrorLog) As Integer
    End Interface

    Public Interface ISpecifyPropertyPages
        Function GetPages(ByRef pPages As DsCAUUID) As Integer
    End Interface

    ''' <summary>
    ''' The filter graph manager. RenderFile takes a file TagLib# reads as audio or video and fails
    ''' with DirectShow's error for a missing or unreadable one; the position moves with the clock at
    ''' the rate while running and stops at the duration; the video window calls return E_NOTIMPL.
    ''' </summary>
    Public Class FilterGraph
        Implements IGraphBuilder, IMediaControl, IMediaSeeking, IVideoWindow, IBasicVideo, IBasicAudio

        Private Const S_OK As Integer = 0
        Private Const E_NOTIMPL As Integer = &H80004001
        ' HRESULT_FROM_WIN32(ERROR_FILE_NOT_FOUND)
        Private Const E_FILE_NOT_FOUND As Integer = &H80070002
        Private Const VFW_E_UNSUPPORTED_STREAM As Integer = &H8004022F

        Private Enum FilterState
            Stopped
            Paused
            Running
        End Enum

        Private state As FilterState = FilterState.Stopped
        ' position (100 ns units) is where clock started; duration and the picture size come from RenderFile.
        Private position As Long
        Private clock As New Diagnostics.Stopwatch()
        Private rate As Double = 1.0
        Private duration As Long
        Private videoWidth As Integer
        Private videoHeight As Integer
        Private volume As Integer
        Private balance As Integer

        Private Function currentPosition() As Long
            Return Math.Min(duration, position + If(state = FilterState.Running, CLng(clock.Elapsed.Ticks * rate), 0L))
        End Function

        Private Function setState(ByVal newState As FilterState) As Integer
            position = currentPosition()
            clock.Restart()
            state = newState
            Return S_OK
        End Function

        Public Function AddFilter(pFilter As IBaseFilter, pName As String) As Integer Implements IGraphBuilder.AddFilter
            Return pFilter.JoinFilterGraph(Me, pName)
        End Function

        Public Function RemoveFilter(pFilter As IBaseFilter) As Integer Implements IGraphBuilder.RemoveFilter
            Return pFilter.JoinFilterGraph(Nothing, Nothing)
        End Function

        Public Function EnumFilters(ByRef ppEnum As IEnumFilters) As Integer Implements IGraphBuilder.EnumFilters
            ppEnum = Nothing
            Return E_NOTIMPL
        End Function

        Public Function Run() As Integer Implements IMediaControl.Run
            Return setState(FilterState.Running)
        End Function

        Public Function Pause() As Integer Implements IMediaControl.Pause
            Return setState(FilterState.Paused)
        End Function

        Public Function [Stop]() As Integer Implements IMediaControl.Stop
            Return setState(FilterState.Stopped)
        End Function

        Public Function RenderFile(strFilename As String) As Integer Implements IMediaControl.RenderFile
            If Not IO.File.Exists(strFilename) Then Return E_FILE_NOT_FOUND
            Try
                Using media As TagLib.File = TagLib.File.Create(strFilename)
                    If (media.Properties.MediaTypes And (TagLib.MediaTypes.Audio Or TagLib.MediaTypes.Video)) = 0 Then Return VFW_E_UNSUPPORTED_STREAM
                    duration = media.Properties.Duration.Ticks
                    videoWidth = media.Properties.VideoWidth
                    videoHeight = media.Properties.VideoHeight
                End Using
            Catch ex As Exception
                Return VFW_E_UNSUPPORTED_STREAM
            End Try
            Return S_OK
        End Function

        Public Function SetPositions(pCurrent As DsLong, dwCurrentFlags As AMSeekingSeekingFlags, pStop As DsLong, dwStopFlags As AMSeekingSeekingFlags) As Integer Implements IMediaSeeking.SetPositions
            position = pCurrent.Value
            clock.Restart()
            Return S_OK
        End Function

        Public Function GetCurrentPosition(ByRef pCurrent As Long) As Integer Implements IMediaSeeking.GetCurrentPosition
            pCurrent = currentPosition()
            Return S_OK
        End Function

        Public Function SetRate(dRate As Double) As Integer Implements IMediaSeeking.SetRate
            setState(state)
            rate = dRate
            Return S_OK
        End Function

        Public Function GetDuration(ByRef pDuration As Long) As Integer Implements IMediaSeeking.GetDuration
            pDuration = duration
            Return S_OK
        End Function

        Public Function put_WindowStyle(windowStyle As WindowStyle) As Integer Implements IVideoWindow.put_WindowStyle
            Return E_NOTIMPL
        End Function

        Public Function put_AutoShow(autoShow As OABool) As Integer Implements IVideoWindow.put_AutoShow
            Return E_NOTIMPL
        End Function

        Public Function put_Visible(visible As OABool) As Integer Implements IVideoWindow.put_Visible
            Return E_NOTIMPL
        End Function

        Public Function put_Owner(owner As IntPtr) As Integer Implements IVideoWindow.put_Owner
            Return E_NOTIMPL
        End Function

        Public Function SetWindowPosition(left As Integer, top As Integer, width As Integer, height As Integer) As Integer Implements IVideoWindow.SetWindowPosition
            Return E_NOTIMPL
        End Function

        Public Function SetDestinationPosition(left As Integer, top As Integer, width As Integer, height As Integer) As Integer Implements IBasicVideo.SetDestinationPosition
            Return E_NOTIMPL
        End Function

        Public Function GetVideoSize(ByRef pWidth As Integer, ByRef pHeight As Integer) As Integer Implements IBasicVideo.GetVideoSize
            pWidth = videoWidth
            pHeight = videoHeight
            Return S_OK
        End Function

        Public Function put_Volume(lVolume As Integer) As Integer Implements IBasicAudio.put_Volume
            volume = lVolume
            Return S_OK
        End Function

        Public Function put_Balance(lBalance As Integer) As Integer Implements IBasicAudio.put_Balance
            balance = lBalance
            Return S_OK
        End Function

        Public Function get_Balance(ByRef plBalance As Integer) As Integer Implements IBasicAudio.get_Balance
            plBalance = balance
            Return S_OK
        End Function
    End Class

End Namespace
