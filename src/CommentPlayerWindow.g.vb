Imports System.Collections.Concurrent
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security
Imports System.Runtime.InteropServices
Imports System.Windows.Interop

Partial Public Class CommentPlayerWindow
    Inherits System.Windows.Window
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' Set on the first InitializeComponent call so the XAML loads only once; any later call
    ''' returns early.
    ''' </summary>
    Private _contentLoaded As Boolean

    Friend WithEvents CommentPlayer As CommentPlayerWindow
    Friend WithEvents canvas1 As System.Windows.Controls.Canvas
    Friend WithEvents thumbStackPanel As System.Windows.Controls.StackPanel
    Friend WithEvents btnOpenPlayList As System.Windows.Controls.Button
    Friend WithEvents btnClearPlayList As System.Windows.Controls.Button
    Friend WithEvents btnSortFileNamePlayList As System.Windows.Controls.Button
    Friend WithEvents btnSortNicoIdPlayList As System.Windows.Controls.Button
    Friend WithEvents btnSortUpdateDatePlayList As System.Windows.Controls.Button
    Friend WithEvents btnShufflePlayList As System.Windows.Controls.Button

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As System.Uri = New System.Uri("/commeon;component/commentplayer.xaml", System.UriKind.Relative)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>  _
    Public Sub Connect(ByVal connectionId As Integer, ByVal target As Object) Implements System.Windows.Markup.IComponentConnector.Connect
        ' Ids follow the order of the named elements in commentplayer.xaml, so reordering or
        ' adding elements there changes them. Each CType throws InvalidCastException if the
        ' element's type differs.
        If (connectionId = 1) Then
            ' Id 1 is the root element, so this field refers to the window itself.
            Me.CommentPlayer = CType(target,CommentPlayerWindow)
            Return
        End If
        If (connectionId = 2) Then
            Me.canvas1 = CType(target,System.Windows.Controls.Canvas)
            Return
        End If
        If (connectionId = 3) Then
            Me.btnPlay = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 4) Then
            Me.btnStop = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 5) Then
            ' Slider1 is declared as Label, so the element with id 5 must be a Label, not a
            ' Slider.
            Me.Slider1 = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 6) Then
            Me.lblTime = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 7) Then
            Me.lblVolume = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 8) Then
            Me.slVolume = CType(target,System.Windows.Controls.Slider)
            Return
        End If
        If (connectionId = 9) Then
            Me.btnPrev = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 10) Then
            Me.btnNext = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 11) Then
            Me.tbComment = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 12) Then
            Me.btnPrevFile = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 13) Then
            Me.btnNextFile = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 14) Then
            Me.btnSpeed = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 15) Then
            Me.thumbStackPanel = CType(target,System.Windows.Controls.StackPanel)
            Return
        End If
        If (connectionId = 16) Then
            Me.playListWrapPanel = CType(target,System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 17) Then
            Me.btnOpenPlayList = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 18) Then
            Me.btnClearPlayList = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 19) Then
            Me.btnSortFileNamePlayList = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 20) Then
            Me.btnSortNicoIdPlayList = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 21) Then
            Me.btnSortUpdateDatePlayList = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 22) Then
            Me.btnShufflePlayList = CType(target,System.Windows.Controls.Button)
            Return
        End If
        ' Any id outside 1 to 22 lands here and marks the content as loaded, so a later
        ' InitializeComponent call returns without loading.
        Me._contentLoaded = true
    End Sub

    Public Enum PLAY_STAT As Integer
        PLAYING = 0
        PAUSE = 1
        STOPPING = 2
    End Enum

    Private Enum R_BUTTON_TYPE As Integer
        COMMENT_SHIFT = 0
        ZOOM = 1
        POSITION = 2
    End Enum

    Public Delegate Sub ipcVideLoadDelegate()
    Public Delegate Sub renderDelegate()

#Region "windows api"

    ''' <summary>
    ''' Returning False from this callback stops the enumeration. The delegate instance must stay
    ''' referenced while native code can still call it.
    ''' </summary>
    Public Delegate Function EnumChildProc(ByVal hwnd As IntPtr, ByVal lParam As Int32) As Boolean

    Public Delegate Function EnumWinProc(ByVal hwnd As IntPtr, ByVal lParam As Int32) As Boolean

    Public Delegate Function EnumWindowsDelegate(ByVal hWnd As IntPtr, ByVal lparam As IntPtr) As Boolean

    ''' <summary>
    ''' Laid out sequentially to match the native DWM_BLURBEHIND, so the field order must not
    ''' change. Boolean fields marshal as a 4-byte BOOL by default.
    ''' </summary>
    Private Structure DWM_BLURBEHIND
        Public dwFlags As Integer
        Public fEnable As Boolean
        Public hRgnBlur As IntPtr
        Public fTransitionOnMaximized As Boolean
    End Structure

    ''' <summary>
    ''' Bit flags meant to be combined with Or. SMTO_NORMAL is zero and adds nothing to a
    ''' combination.
    ''' </summary>
    <Flags>
    Public Enum SendMessageTimeoutFlags As Integer
        SMTO_NORMAL = 0
        SMTO_BLOCK = 1
        SMTO_ABORTIFHUNG = 2
        SMTO_NOTIMEOUTIFNOTHUNG = 8
        SMTO_ERRORONEXIT = 32
    End Enum

#End Region

End Class
