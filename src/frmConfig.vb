' Declares the controls and working state of a Windows Forms settings dialog. It holds check box,
' text box, combo box, radio button, label and button fields for the options, and two public
' fields that callers can point at the comment player window and the main window. Private fields
' hold earlier setting values and filter lists. It also declares a platform invoke into oleaut32
' for showing COM property pages, and the Imports line brings in the DllImport, MarshalAs and
' CharSet attributes that declaration uses.
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmConfig
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is declared WithEvents so handlers can attach through Handles clauses. Friend
    ''' scope lets any code in the same assembly read or set these option controls directly.
    ''' </summary>
    Friend WithEvents cbThrowCommentNG As System.Windows.Forms.CheckBox
    Friend WithEvents cbHimaFileNameConvert As System.Windows.Forms.CheckBox
    Friend WithEvents cbThrowBottomNGWord As System.Windows.Forms.CheckBox
    Friend WithEvents cbTrackInfoView As System.Windows.Forms.CheckBox
    Friend WithEvents cbPlayListSubFolder As System.Windows.Forms.CheckBox
    Friend WithEvents cbMouseWheelVolumeChange As System.Windows.Forms.CheckBox
    Friend WithEvents cbCreatePlayListSortType As System.Windows.Forms.ComboBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents cbUeShitaMSPGothic As System.Windows.Forms.CheckBox
    Friend WithEvents cbPlayStartCommentPlayerActive As System.Windows.Forms.CheckBox
    Friend WithEvents cbApplyNicoReplace As System.Windows.Forms.CheckBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents txtSpeedChangeList As System.Windows.Forms.TextBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents cbDownloadDmcServer As System.Windows.Forms.CheckBox
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents txtGetNicoCommentCount As System.Windows.Forms.TextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents cbGetNicoCommentAdjust As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' In Windows Forms, radio buttons placed in the same container are mutually exclusive, so only
    ''' one of the three frame-rate choices below can be checked once they sit inside this group
    ''' box.
    ''' </summary>
    Friend WithEvents gbFrameRate As System.Windows.Forms.GroupBox
    Friend WithEvents rbFixedFPS As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseDwmFlush As System.Windows.Forms.RadioButton
    Friend WithEvents rbWPFDefault As System.Windows.Forms.RadioButton
    Friend WithEvents cbGetYoutubeComment As System.Windows.Forms.CheckBox
    Friend WithEvents txtYoutubeApiKey As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cbGetYoutubeThumbInfo As System.Windows.Forms.CheckBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents btnWebBrowserForYoutube As System.Windows.Forms.Button
    Friend WithEvents txtWebBrowserPathForYoutube As System.Windows.Forms.TextBox
    Friend WithEvents cbCtrlVStreaming As System.Windows.Forms.CheckBox
    Friend WithEvents cbThumbnailDisplayLeftTop As System.Windows.Forms.CheckBox
    Friend WithEvents cbSaveCommentPostHistory As System.Windows.Forms.CheckBox
    Friend WithEvents btnCommentPostHistory As System.Windows.Forms.Button
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents cbUserNameDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents lblUserNameColor As System.Windows.Forms.Label
    Friend WithEvents btnUserNameColor As System.Windows.Forms.Button
    Friend WithEvents cbHlsPriority As System.Windows.Forms.CheckBox
    Friend WithEvents cbGetNicoExtraComment As System.Windows.Forms.CheckBox
    Friend WithEvents cbCommentAreaDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents cbNicoruCommentEffect As System.Windows.Forms.CheckBox
    Friend WithEvents cbNicoruCommentMultiLineNoEffect As System.Windows.Forms.CheckBox
    Friend WithEvents cbCommentFuchiBokashi As System.Windows.Forms.CheckBox
    Friend WithEvents cbVideoDisplaySize As System.Windows.Forms.CheckBox
    Friend WithEvents cbNicoruTextDraw As System.Windows.Forms.CheckBox
    Friend WithEvents cbUserIconDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents cbEdgingStyle As System.Windows.Forms.CheckBox
    Friend WithEvents cbColorEmoji As System.Windows.Forms.CheckBox
    Friend WithEvents cbNickNameAutoGet As System.Windows.Forms.CheckBox
    Friend WithEvents cbCustomEmoji As System.Windows.Forms.CheckBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents lblMemberNameColor As System.Windows.Forms.Label
    Friend WithEvents btnMemberNameColor As System.Windows.Forms.Button
    Friend WithEvents cbBadgeImageDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents txtPartCommentCount As System.Windows.Forms.TextBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    ''' <summary>
    ''' These two radio buttons pick a login type, alongside btnWebView2Login.
    ''' </summary>
    Friend WithEvents rbNoLoginNicoNico As System.Windows.Forms.RadioButton
    Friend WithEvents cbNiconicoOpacityCancel As System.Windows.Forms.CheckBox
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents cbNiconicoVideoQuolity As System.Windows.Forms.ComboBox
    Friend WithEvents cbCommentArtPriority As System.Windows.Forms.CheckBox
    Friend WithEvents btnWebView2Login As System.Windows.Forms.Button
    Friend WithEvents rbWebView2Cookie As System.Windows.Forms.RadioButton
    Friend WithEvents cbNicoruTextDrawNoDisplay As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The tab page is the last control field; the fields below are plain state rather than
    ''' designer controls.
    ''' </summary>
    Friend WithEvents tpYouTube As System.Windows.Forms.TabPage

    ''' <summary>
    ''' Both public fields stay Nothing until a caller assigns them, so any code that reads them
    ''' must run only after that assignment.
    ''' </summary>
    Public commentPlayer As CommentPlayerWindow
    Public mainWindow As MainWindow

    ''' <summary>
    ''' Each prev field is typed to match its setting: Boolean for on/off options, Integer for
    ''' renderer and caption height, Double for zoom and opacity, and String for login, cookie path,
    ''' comment rows and speed list text. Until assigned they default to False, 0 or Nothing.
    ''' </summary>
    Private prevVsync As Boolean
    Private prevUseDwmFlush As Boolean
    Private prevUseAeroGlass As Boolean
    Private prevRenderer As Integer
    Private prevLoginType As String
    Private prevLoginMailAddr As String
    Private prevLoginPassword As String
    Private prevLoginCookieFolder As String
    Private prevChromeCookieFile As String
    Private prevCommentRows As String
    Private prevControlZoom As Double
    Private prevWindowFrameRemove As Boolean
    Private prevCaptionHeight As Integer
    Private prevSpeedChangeList As String
    Private prevWindowResizeBorder As Boolean
    Private prevMultiExec As Boolean
    Private prevControlOpacity As Double
    ''' <summary>
    ''' Both lists are Nothing until a New List is assigned, so calling Add or iterating before then
    ''' throws NullReferenceException.
    ''' </summary>
    Private addFilterList As List(Of clsAddFilter)
    Private allFilterList As List(Of clsAddFilter)

    ''' <summary>
    ''' The seek-preview pair starts as False and Nothing, the same defaults as the other fields.
    ''' </summary>
    Private seekPreviewRenderer As Boolean
    Private seekPreviewFilterList As List(Of clsAddFilter)

    ''' <summary>
    ''' Declares the Windows function that shows a modal property sheet for COM objects.
    ''' ExactSpelling stops the runtime from looking for an A or W suffixed name, and
    ''' CharSet.Unicode passes the caption as UTF-16. Because ppUnk is one object passed ByRef as an
    ''' interface, the native side gets a pointer to a single IUnknown pointer, so cObjects should
    ''' be 1. pPageClsID must point to cPages CLSIDs, the reserved arguments should be zero, and the
    ''' Integer result is an HRESULT, with 0 meaning success.
    ''' </summary>
    <DllImport("oleaut32.dll", EntryPoint:="OleCreatePropertyFrame", ExactSpelling:=True, CharSet:=CharSet.Unicode)>
    Public Shared Function OleCreatePropertyFrame(hwndOwner As IntPtr, x As Integer, y As Integer, lpszCaption As String, cObjects As Integer, <[In](), MarshalAs(UnmanagedType.Interface)> ByRef ppUnk As Object, cPages As Integer, pPageClsID As IntPtr, lcid As Integer, dwReserved As Integer, pvReserved As IntPtr) As Integer
    End Function

End Class
