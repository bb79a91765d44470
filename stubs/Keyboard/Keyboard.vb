' Stand-in for two members of My.Computer.Keyboard, ShiftKeyDown and CtrlKeyDown. Under Mono on
' X11 the framework only knows keys that its own windows received, so keys held while the program
' starts read as up. This asks the X server for the keys held now (XQueryKeymap of libX11) and
' falls back to the framework's keyboard where there is no X server.
Imports System.Runtime.InteropServices

Namespace My
    Partial Class MyComputer
        Public Shadows ReadOnly Property Keyboard As HeldKeys
            Get
                Return New HeldKeys
            End Get
        End Property
    End Class

    Public Class HeldKeys
        Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
        Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer
        Private Declare Function XQueryKeymap Lib "libX11.so.6" (ByVal display As IntPtr, <Out> ByVal keys() As Byte) As Integer
        Private Declare Function XKeysymToKeycode Lib "libX11.so.6" (ByVal display As IntPtr, ByVal keysym As IntPtr) As Byte

        Private Const XK_Shift_L = &HFFE1, XK_Shift_R = &HFFE2, XK_Control_L = &HFFE3, XK_Control_R = &HFFE4

        Public ReadOnly Property ShiftKeyDown As Boolean
            Get
                Try
                    Return AnyHeld(XK_Shift_L, XK_Shift_R)
                Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
                    Return New Microsoft.VisualBasic.Devices.Keyboard().ShiftKeyDown
                End Try
            End Get
        End Property

        Public ReadOnly Property CtrlKeyDown As Boolean
            Get
                Try
                    Return AnyHeld(XK_Control_L, XK_Control_R)
                Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
                    Return New Microsoft.VisualBasic.Devices.Keyboard().CtrlKeyDown
                End Try
            End Get
        End Property

        Private Function AnyHeld(ByVal ParamArray keysyms() As Integer) As Boolean
            Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
            If display = IntPtr.Zero Then Return False
            Dim keys(31) As Byte
            XQueryKeymap(display, keys)
            AnyHeld = False
            For Each keysym In keysyms
                Dim code As Byte = XKeysymToKeycode(display, New IntPtr(keysym))
                If code <> 0 AndAlso (keys(code \ 8) And (1 << (code Mod 8))) <> 0 Then AnyHeld = True
            Next
            XCloseDisplay(display)
        End Function
    End Class
End Namespace
