' Stand-in for one member of Visual Basic's run-time library: My.Computer.Keyboard.ShiftKeyDown.
' Mono learns the keyboard's state only from events that reach its own windows, so before the first
' window exists it always answers False. Off Windows this asks the X server named by DISPLAY for the
' state of the Shift keys (libX11's XQueryKeymap); on Windows, or when no display can be opened, the
' run-time library's own answer is given. Compiled into the program, in its own My namespace.
Namespace My

    Partial Friend Class MyComputer

        Private ReadOnly _xKeyboard As New XKeyboard

        Public Shadows ReadOnly Property Keyboard() As XKeyboard
            Get
                Return _xKeyboard
            End Get
        End Property

    End Class

    Friend Class XKeyboard
        Inherits Microsoft.VisualBasic.Devices.Keyboard

        Private Const XK_Shift_L As ULong = &HFFE1UL
        Private Const XK_Shift_R As ULong = &HFFE2UL

        Public Shadows ReadOnly Property ShiftKeyDown() As Boolean
            Get
                If Environment.OSVersion.Platform = PlatformID.Win32NT Then Return MyBase.ShiftKeyDown
                Dim display As IntPtr
                Try
                    display = XOpenDisplay(Nothing)
                Catch ex As DllNotFoundException
                    Return MyBase.ShiftKeyDown
                End Try
                If display = IntPtr.Zero Then Return MyBase.ShiftKeyDown

                Try
                    Dim keys(31) As Byte
                    XQueryKeymap(display, keys)
                    For Each keysym As ULong In New ULong() {XK_Shift_L, XK_Shift_R}
                        Dim code As Integer = XKeysymToKeycode(display, keysym)
                        If code <> 0 AndAlso (keys(code \ 8) And (1 << (code Mod 8))) <> 0 Then Return True
                    Next
                    Return False
                Finally
                    XCloseDisplay(display)
                End Try
            End Get
        End Property

        <System.Runtime.InteropServices.DllImport("libX11.so.6")>
        Private Shared Function XOpenDisplay(ByVal name As String) As IntPtr
        End Function

        <System.Runtime.InteropServices.DllImport("libX11.so.6")>
        Private Shared Function XCloseDisplay(ByVal display As IntPtr) As Integer
        End Function

        <System.Runtime.InteropServices.DllImport("libX11.so.6")>
        Private Shared Function XQueryKeymap(ByVal display As IntPtr, ByVal keys() As Byte) As Integer
        End Function

        <System.Runtime.InteropServices.DllImport("libX11.so.6")>
        Private Shared Function XKeysymToKeycode(ByVal display As IntPtr, ByVal keysym As ULong) As Byte
        End Function

    End Class

End Namespace
