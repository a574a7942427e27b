Imports System.Runtime.InteropServices

''' <summary>
''' SendInput用モジュール
''' </summary>
Friend Module mdlSendInput

    ''' <summary>
    ''' INPUT構造体
    ''' </summary>
    <StructLayout(LayoutKind.Explicit)>
    Private Structure INPUT
        ''' <summary>
        ''' Explicit offsets fix the layout that is marshalled to SendInput; the type field comes
        ''' first and the mouse data follows it.
        ''' </summary>
        <FieldOffset(0)>
        Public type As Integer
        <FieldOffset(4)>
        Public mi As MOUSEINPUT
    End Structure

    ''' <summary>
    ''' Typeの定数
    ''' </summary>
    Private Enum type As Integer
        ''' <summary>INPUT_MOUSE</summary>
        INPUT_MOUSE = 0
        ''' <summary>INPUT_KEYBOARD</summary>
        INPUT_KEYBOARD = 1
        ''' <summary>INPUT_HARDWARE</summary>
        INPUT_HARDWARE = 2
    End Enum

    ''' <summary>
    ''' dwFlagsの定数
    ''' </summary>
    Public Enum dwFlags As Integer
        ''' <summary>MOUSEEVENTF_MOVED</summary>
        MOUSEEVENTF_MOVED = &H1
        ''' <summary>MOUSEEVENTF_LEFTDOWN</summary>
        MOUSEEVENTF_LEFTDOWN = &H2
        ''' <summary>MOUSEEVENTF_LEFTUP</summary>
        MOUSEEVENTF_LEFTUP = &H4
        ''' <summary>MOUSEEVENTF_RIGHTDOWN</summary>
        MOUSEEVENTF_RIGHTDOWN = &H8
        ''' <summary>MOUSEEVENTF_RIGHTUP</summary>
        MOUSEEVENTF_RIGHTUP = &H10
        ''' <summary>MOUSEEVENTF_MIDDLEDOWN</summary>
        MOUSEEVENTF_MIDDLEDOWN = &H20
        ''' <summary>MOUSEEVENTF_MIDDLEUP</summary>
        MOUSEEVENTF_MIDDLEUP = &H40
        ''' <summary>MOUSEEVENTF_WHEEL</summary>
        MOUSEEVENTF_WHEEL = &H80
        ''' <summary>MOUSEEVENTF_XDOWN</summary>
        MOUSEEVENTF_XDOWN = &H100
        ''' <summary>MOUSEEVENTF_XUP</summary>
        MOUSEEVENTF_XUP = &H200
        ''' <summary>MOUSEEVENTF_ABSOLUTE</summary>
        MOUSEEVENTF_ABSOLUTE = &H8000
    End Enum

    ''' <summary>
    ''' MOUSEINPUT構造体
    ''' </summary>
    <StructLayout(LayoutKind.Explicit)>
    Private Structure MOUSEINPUT
        <FieldOffset(0)>
        Public dx As Integer
        <FieldOffset(4)>
        Public dy As Integer
        <FieldOffset(8)>
        Public mouseData As Integer
        <FieldOffset(12)>
        Public dwFlags As Integer
        <FieldOffset(16)>
        Public time As Integer
        ''' <summary>
        ''' Pointer-sized so it matches the extra-info value returned by GetMessageExtraInfo.
        ''' </summary>
        <FieldOffset(20)>
        Public dwExtraInfo As IntPtr
    End Structure


    ''' <summary>
    ''' SendInput関数
    ''' </summary>
    <DllImport("user32.dll")>
    Private Function SendInput(ByVal nInputs As Integer, ByRef pInputs As INPUT, ByVal cbSize As Integer) As Integer
    End Function


    <DllImport("user32.dll")>
    Private Function GetMessageExtraInfo() As IntPtr
    End Function

    ''' <summary>
    ''' SendInput
    ''' </summary>
    Public Sub SendInput(ByVal dx As Integer, ByVal dy As Integer, ByVal mouseData As Integer, ByVal Flags As Integer)
        ' dx and dy are relative motion unless MOUSEEVENTF_ABSOLUTE is in Flags, in which case
        ' they are normalized to 0..65535 across the screen. mouseData carries the wheel delta
        ' (120 per notch) or the X button. Flags may combine several dwFlags values, e.g. LEFTDOWN
        ' Or LEFTUP = &H6.
        Dim inp As INPUT
        ' INPUT_MOUSE tells the system to read the mi member.
        inp.type = type.INPUT_MOUSE
        inp.mi.dx = dx
        inp.mi.dy = dy
        inp.mi.mouseData = mouseData
        inp.mi.dwFlags = Flags
        ' Zero lets the system stamp the event with its own time.
        inp.mi.time = 0
        inp.mi.dwExtraInfo = GetMessageExtraInfo()
        ' Sends exactly one event, and cbSize is taken from the same structure so the two agree.
        SendInput(1, inp, Marshal.SizeOf(inp))
    End Sub
End Module
