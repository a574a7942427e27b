' Handles a video-load request received over IPC by optionally bringing this window to the front,
' resetting comment and playback state, and handing the incoming file list to the main window.
' this_activate borrows the foreground thread's input so activation succeeds.
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices.ComTypes
Imports System.Windows.Interop
Imports System.Security.Cryptography
Imports System.Web
Imports System.Text.Encoding
Imports Svg
Imports commeon.clsCommon
Imports System.Drawing.Imaging
Imports System.Media
Imports Microsoft.Web.WebView2.WinForms
Imports Microsoft.Web.WebView2.Core
Imports System.Windows.Media.Animation


Partial Public Class CommentPlayerWindow
	Inherits System.Windows.Window

	Public mainWindow As MainWindow

	Public Sub this_activate()
		Dim activeID As Integer = GetWindowThreadProcessId(GetForegroundWindow(), System.IntPtr.Zero)
		Dim activeIDc As Integer = GetCurrentThreadId()
		' Joining input queues with the foreground window's thread lets Activate take focus, and
		' detaching afterwards separates the two threads' input again.
		AttachThreadInput(activeIDc, activeID, True)
		Activate()
		AttachThreadInput(activeIDc, activeID, False)
	End Sub

    Public Sub ipcVideoLoad()
        ' 動画再生時にforgrandWindowに設定する
        If PLAY_START_COMMENT_PLAYER_ACTIVATE Then
            this_activate()
            If bCommentListActivate AndAlso frmCommentList.isInstance Then
                PostMessage(commentListFormInstanceHandle, 1026UI, CType(0, IntPtr), CType(0, IntPtr))
            End If
        End If
        bookmarkHistoryAdd(mainWindow)

        clearCommentList()
        playStatus = New clsPlayStatus()
        ' The flag and list are reset under syncPlayNext, so they change together for any other
        ' holder of that lock.
        SyncLock syncPlayNext
            seqPlayFlg = False
            seqPlayList.Clear()
        End SyncLock
        If frmPlayList.isInstance Then
            frmPlayList.Instance.bDrawPlayingFileList = True
        End If
        mainWindow.bStreamingStopFlag = True
        mainWindow.bPlayStart = True
        ' The file list is read directly from the IPC remote object after the start flags are set.
        mainWindow.playStartFiles = clsCommon.ipcServer.RemoteObject.fileList
    End Sub

End Class
