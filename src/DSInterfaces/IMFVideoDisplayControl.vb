' Declares a managed view of a COM video display control interface and one aspect-ratio value to
' pass to it. Each method uses PreserveSig, so it returns the raw HRESULT as an Integer instead of
' throwing, and callers must check it themselves.
Imports System.Runtime.InteropServices
Imports System.Security
Imports DirectShowLib

Namespace DSInterfaces

''' <summary>
''' Because the interface derives from IUnknown, methods bind to COM vtable slots in declaration
''' order; reordering or removing a member shifts every later call.
''' </summary>
<ComImportAttribute(), InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown), SuppressUnmanagedCodeSecurity, GuidAttribute("a490b1e4-ab84-4d31-a1b2-181e03b1077a")>
Public Interface IMFVideoDisplayControl
    <PreserveSig()> Function GetNativeVideoSize(<Out> ByRef pszVideo As System.Drawing.Size, <Out> ByRef pszARVideo As System.Drawing.Size) As Integer
    <PreserveSig()> Function GetIdealVideoSize(<Out> ByRef pszMin As System.Drawing.Size, <Out> ByRef pszMax As System.Drawing.Size) As Integer
    <PreserveSig()> Function SetVideoPosition(<[In]> pnrcSource As DsRect, <[In]> prcDest As DsRect) As Integer
    <PreserveSig()> Function GetVideoPosition(<Out> pnrcSource As DsRect, <Out> prcDest As DsRect) As Integer
    <PreserveSig()> Function SetAspectRatioMode(<[In]> AspectRatioMode As Integer) As Integer
    <PreserveSig()> Function GetAspectRatioMode(<Out> ByRef lpAspectRatioMode As Integer) As Integer
    <PreserveSig()> Function SetVideoWindow(<[In]> hwnd As IntPtr) As Integer
    <PreserveSig()> Function GetVideoWindow(<Out> ByRef hwnd As IntPtr) As Integer
    <PreserveSig()> Function RepaintVideo() As Integer
    ''' <summary>
    ''' pBih is a caller-supplied pointer; pDib and pcbDib receive a buffer pointer and its size in
    ''' bytes.
    ''' </summary>
    <PreserveSig()> Function GetCurrentImage(<[In]> pBih As IntPtr, <Out> ByRef pDib As IntPtr, <Out> ByRef pcbDib As UInteger, <[In], Out> ByRef pTimeStamp As ULong) As Integer
    <PreserveSig()> Function SetBorderColor(<[In]> Clr As Integer) As Integer
    <PreserveSig()> Function GetBorderColor(<Out> ByRef lpClr As Integer) As Integer
    <PreserveSig()> Function SetRenderingPrefs(<[In]> dwRenderFlags As Integer) As Integer
    <PreserveSig()> Function GetRenderingPrefs(<Out> ByRef pdwRenderFlags As Integer) As Integer
    ''' <summary>
    ''' MarshalAs Bool sends the flag as a four-byte Win32 BOOL, not a one-byte value.
    ''' </summary>
    <PreserveSig()> Function SetFullscreen(<[In], MarshalAs(UnmanagedType.Bool)> fFullscreen As Boolean) As Integer
    <PreserveSig()> Function GetFullscreen(<Out, MarshalAs(UnmanagedType.Bool)> ByRef pfFullscreen As Boolean) As Integer
End Interface

''' <summary>
''' MFVideoAspectRatioMode of evr9.h, the value passed to SetAspectRatioMode.
''' </summary>
Public Enum MFVideoAspectRatioMode
    ''' <summary>
    ''' SetAspectRatioMode takes a plain Integer, so this member must be cast when passed.
    ''' </summary>
    PreservePicture = 1
End Enum

End Namespace
