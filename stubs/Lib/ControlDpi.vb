' Stands in for Control.LogicalToDeviceUnits (.NET Framework 4.7 WinForms), which Mono's WinForms
' lacks. Mono has one DPI for the whole screen, so logical pixels scale by that DPI over 96.
Namespace System.Windows.Forms

    Public Module ControlDpi
        Public Function LogicalToDeviceUnits(value As Integer) As Integer
            Using screen As Drawing.Graphics = Drawing.Graphics.FromHwnd(IntPtr.Zero)
                Return CInt(Math.Round(value * screen.DpiX / 96.0F))
            End Using
        End Function
    End Module

End Namespace
