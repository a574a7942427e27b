' Shows a small, muted frame of a video file over the seek bar by driving a DirectShow filter
' graph. videoLoad must run first: it builds the graph, either adds the Enhanced Video Renderer or
' uses the default video window parented to picVideo, adds any checked extra filters, renders
' filePath and leaves the graph paused. seek then moves the WindowsFormsHost to the cursor, sizes
' picVideo and seeks to the requested time. pause halts a preview that seek left running. cleanUp
' releases the COM objects and is also called by videoLoad on failure.
Imports DirectShowLib
Imports System.Runtime.InteropServices

Public Class clsSeekBarPreview

    Public mainWindow As MainWindow

    Public filePath As String = Nothing

    Public picVideo As System.Windows.Forms.PictureBox

    Public picVideoHost As System.Windows.Forms.Integration.WindowsFormsHost

    ''' <summary>
    ''' Height divided by width of the video, as seek's sizing shows: the width is
    ''' SEEK_PREVIEW_WINDOW_SIZE / videoAspect and the height is the full size.
    ''' </summary>
    Public videoAspect As Double

    ''' <summary>
    ''' Slider position of the last seek that got through without an exception.
    ''' </summary>
    Public saveSliderPos As Double = 0

    '動画用フィルタグラフオブジェクト
    Private gb As IGraphBuilder = Nothing
    '動画用メディアコントロールオブジェクト
    Private mc As IMediaControl = Nothing
    ''' <summary>
    ''' These interface fields all refer to the graph object gb, and cleanUp releases each of them.
    ''' </summary>
    Private vw As IVideoWindow = Nothing
    Private ms As IMediaSeeking = Nothing
    Private bv As IBasicVideo = Nothing
    Private ba As IBasicAudio = Nothing
    Private EVRFilter As IBaseFilter = Nothing
    Private EVRCtrl As DSInterfaces.IMFVideoDisplayControl = Nothing

    ''' <summary>
    ''' Extra filters created in videoLoad, kept so cleanUp can remove them from the graph and
    ''' release them.
    ''' </summary>
    Private addFilterObjectList As List(Of IBaseFilter) = New List(Of IBaseFilter)

    '再生中
    Private bPlaying As Boolean = False

    ''' <summary>
    ''' Returns True once the file is rendered and the graph is paused at the start. Any failure,
    ''' including a malformed CLSID string, triggers cleanUp and returns False.
    ''' </summary>
    Public Function videoLoad() As Boolean

        Try

            '動画用フィルタグラフオブジェクト
            gb = New FilterGraph
            '動画用メディアコントロールオブジェクト
            mc = gb

            ' Each assignment casts the same graph object to another interface. A graph lacking
            ' one throws, and the outer Catch cleans up.
            vw = gb
            ms = gb

            bv = gb
            ba = gb

            ' The EVR path needs both the setting and mainWindow.isVista. Otherwise the
            ' IVideoWindow path further down is used.
            If clsCommon.SEEK_PREVIEW_EVR_RENDERING AndAlso mainWindow.isVista Then

                ' Service and interface identifiers passed to GetService to obtain the EVR's
                ' display control.
                Dim MR_VIDEO_RENDER_SERVICE As Guid = New Guid(&H1092A86CUI, &HAB1AUS, &H459AUS, &HA3, &H36, &H83, &H1F, &HBC, &H4D, &H11, &HFF)
                Dim IID_IMFVideoDisplayControl As Guid = New Guid("a490b1e4-ab84-4d31-a1b2-181e03b1077a")

                EVRFilter = New MediaFoundation.EVR.EnhancedVideoRenderer()
                ' One input stream, so only the video itself is fed to this renderer.
                CType(EVRFilter, MediaFoundation.EVR.IEVRFilterConfig).SetNumberOfStreams(1)

                Dim rt As Object = Nothing
                CType(EVRFilter, MediaFoundation.IMFGetService).GetService(MR_VIDEO_RENDER_SERVICE, IID_IMFVideoDisplayControl, rt)
                EVRCtrl = CType(rt, DSInterfaces.IMFVideoDisplayControl)

                ' The EVR draws straight into picVideo's window and keeps the picture's aspect
                ' ratio instead of stretching it.
                EVRCtrl.SetVideoWindow(picVideo.Handle)
                EVRCtrl.SetAspectRatioMode(DSInterfaces.MFVideoAspectRatioMode.PreservePicture)

                ' Added before RenderFile so the graph builder can connect the video stream to
                ' this renderer.
                gb.AddFilter(EVRFilter, "Enhanced Video Renderer")

            End If

            ' cleanUp releases these filters but does not empty the list, so the list is cleared
            ' here before refilling.
            addFilterObjectList.Clear()

            ' Each checked entry is instantiated from its CLSID and added under its name. An entry
            ' that fails to instantiate or be added is skipped without notice.
            For Each addFilter As clsAddFilter In clsCommon.seekPreviewFilterList
                If addFilter.checked Then
                    Dim t As Type = Type.GetTypeFromCLSID(New Guid(addFilter.clsid))
                    Try
                        Dim obj As Object = Activator.CreateInstance(t)
                        addFilterObjectList.Add(CType(obj, IBaseFilter))
                        gb.AddFilter(CType(obj, IBaseFilter), addFilter.filterName)
                        obj = Nothing
                    Catch ex As Exception
                    End Try
                    t = Nothing
                End If
            Next

            '指定されたファイルを再生するようにフィルタグラフマネージャにフィルタグラフを作成させる。
            Dim hr As Integer = mc.RenderFile(filePath)
            ' Only these two result codes count as success. Any other code tears the graph down
            ' and fails the load.
            If Not (hr = 262722 OrElse hr = 0) Then
                cleanUp()
                Return False
            End If

            ' Without EVR, the default video window is made a child of picVideo so it moves with
            ' the host.
            If EVRCtrl Is Nothing Then

                'ビデオウィンドウのオーナを設定する。
                vw.put_Owner(picVideo.Handle)

                'ビデオウィンドウのスタイルを制限する。
                vw.put_WindowStyle(WindowStyle.Child Or WindowStyle.ClipSiblings)
                '（フォームの作成が完了するまでビデオウィンドウを表示しない。）
                vw.put_AutoShow(OABool.False)

                'ビデオウィンドウの表示と非表示を設定する。
                vw.put_Visible(OABool.True)

            End If

            'ボリュームを最小にする
            ba.put_Volume(-10000)

            Dim defFlags As AMSeekingSeekingFlags
            ' SeekToKeyFrame lets the graph snap to the nearest key frame, which is faster to show
            ' but less exact. seek chooses the flags the same way.
            If clsCommon.KEYFRAME_PREVIEW Then
                defFlags = AMSeekingSeekingFlags.AbsolutePositioning Or AMSeekingSeekingFlags.SeekToKeyFrame
            Else
                defFlags = AMSeekingSeekingFlags.AbsolutePositioning
            End If

            Dim l As Long = 0

            ' The start position 0 is routed through clsCommon.limitCurrentPostion, as seek's
            ' positions are. The stop position is left alone via NoPositioning.
            clsCommon.limitCurrentPostion(l)

            ms.SetPositions(New DsLong(l), defFlags, Nothing, AMSeekingSeekingFlags.NoPositioning)

            'グラフのデフォルト操作状態を一時停止にする。

            'よって、フィルタの初期化コードが実行される。
            mc.Run()

            ' Pausing right after Run leaves a frame on screen with playback halted, which is the
            ' state seek starts from.
            mc.Pause()

            Return True

        Catch ex As Exception

            cleanUp()

            Return False
        End Try

    End Function
    ''' <summary>
    ''' llTime is the target in seconds, sliderPos is stored once the seek succeeds, and x and y are
    ''' in the host canvas's units. Every exception is swallowed, so a failed seek just leaves the
    ''' previous frame.
    ''' </summary>
    Public Sub seek(ByRef llTime As Double, ByVal sliderPos As Double _
             , ByVal x As Double, ByVal y As Double)

        Try

            ' Device pixels per WPF unit, for example 1.5 at 150 percent scaling. The preview size
            ' is in device pixels, so it is divided by this value to place the host in WPF units.
            Dim dpiScale As Double = System.Windows.PresentationSource.FromVisual(mainWindow).CompositionTarget.TransformToDevice.M11

            ' Centers the host horizontally on x and puts its bottom edge at y. With size 180,
            ' scale 1 and videoAspect 0.5625, the width is 320, so Left = x - 160 and Top = y -
            ' 180.
            System.Windows.Controls.Canvas.SetLeft(picVideoHost, x - clsCommon.SEEK_PREVIEW_WINDOW_SIZE / dpiScale / videoAspect / 2)
            System.Windows.Controls.Canvas.SetTop(picVideoHost, y - clsCommon.SEEK_PREVIEW_WINDOW_SIZE / dpiScale)
            picVideoHost.Visibility = System.Windows.Visibility.Visible

            ' Size takes integers, so the Double width is converted and rounded.
            picVideo.Size = New System.Drawing.Size(clsCommon.SEEK_PREVIEW_WINDOW_SIZE / videoAspect, clsCommon.SEEK_PREVIEW_WINDOW_SIZE)

            If EVRCtrl IsNot Nothing Then
                Dim r As System.Drawing.Rectangle = New System.Drawing.Rectangle(0, 0, picVideo.Size.Width, picVideo.Size.Height)
                ' The destination rectangle covers the whole control.
                EVRCtrl.SetVideoPosition(Nothing, DsRect.FromRectangle(r))
            Else
                '表示位置の設定
                vw.SetWindowPosition(0, 0, picVideo.Width, picVideo.Height)
                bv.SetDestinationPosition(0, 0, picVideo.Width, picVideo.Height)
            End If

            ' Pausing before each seek keeps a moving preview from running on while the position
            ' changes.
            mc.Pause()
            bPlaying = False

            Dim defFlags As AMSeekingSeekingFlags
            If clsCommon.KEYFRAME_PREVIEW Then
                defFlags = AMSeekingSeekingFlags.AbsolutePositioning Or AMSeekingSeekingFlags.SeekToKeyFrame
            Else
                defFlags = AMSeekingSeekingFlags.AbsolutePositioning
            End If

            ' Converts seconds to the 100-nanosecond units of the media time format: 2.5 seconds
            ' becomes 25,000,000.
            Dim pos As Double = llTime * 1000 * 10000

            ' Converting to Long rounds any fraction. The limit helper then sees the value before
            ' it is copied back to pos.
            Dim l As Long = pos
            clsCommon.limitCurrentPostion(l)
            pos = l

            ms.SetPositions(New DsLong(pos), defFlags, Nothing, AMSeekingSeekingFlags.NoPositioning)

            ' With moving previews on, playback runs from the new position until pause or the next
            ' seek.
            If clsCommon.SEEK_PREVIEW_MOVIE Then
                mc.Run()
                bPlaying = True
            End If

            saveSliderPos = sliderPos

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Does nothing unless seek started playback, so a still preview is left untouched.
    ''' </summary>
    Public Sub pause()
        If bPlaying Then
            If mc IsNot Nothing Then mc.Pause()
        End If
    End Sub

    ''' <summary>
    ''' Stops the graph, releases the EVR control and filter, removes and releases the extra
    ''' filters, then releases each interface and finally the graph. Filters are removed while gb is
    ''' still live. The first exception ends the teardown silently.
    ''' </summary>
    Public Sub cleanUp()

        Try

            If mc IsNot Nothing Then
                ' Stopping first means no streaming is active while filters are removed.
                mc.Stop()
            End If

            If EVRCtrl IsNot Nothing Then
                Marshal.ReleaseComObject(EVRCtrl)
                EVRCtrl = Nothing
            End If
            If EVRFilter IsNot Nothing Then
                gb.RemoveFilter(EVRFilter)
                Marshal.ReleaseComObject(EVRFilter)
                EVRFilter = Nothing
            End If

            For Each filter As IBaseFilter In addFilterObjectList
                gb.RemoveFilter(filter)
                Marshal.ReleaseComObject(filter)
                filter = Nothing
            Next

            If ba IsNot Nothing Then
                Marshal.ReleaseComObject(ba)
                ba = Nothing
            End If

            If bv IsNot Nothing Then
                Marshal.ReleaseComObject(bv)
                bv = Nothing
            End If

            If mc IsNot Nothing Then
                Marshal.ReleaseComObject(mc)
                mc = Nothing
            End If
            If ms IsNot Nothing Then
                Marshal.ReleaseComObject(ms)
                ms = Nothing
            End If

            If vw IsNot Nothing Then
                Marshal.ReleaseComObject(vw)
                vw = Nothing
            End If

            If gb IsNot Nothing Then
                Marshal.ReleaseComObject(gb)
                gb = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
