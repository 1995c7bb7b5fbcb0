' Stands in for Control.DeviceDpi and the instance form of Control.LogicalToDeviceUnits (.NET Framework
' 4.7 WinForms), which Mono's WinForms lacks; called as control.DeviceDpi and
' control.LogicalToDeviceUnits(value). Mono has one DPI for the whole screen.
Imports System.Runtime.CompilerServices

Namespace System.Windows.Forms

    Public Module ControlDeviceDpi
        <Extension>
        Public Function DeviceDpi(control As Control) As Integer
            Using screen As Drawing.Graphics = Drawing.Graphics.FromHwnd(IntPtr.Zero)
                Return CInt(screen.DpiX)
            End Using
        End Function

        <Extension>
        Public Function LogicalToDeviceUnits(control As Control, value As Integer) As Integer
            Return CInt(Math.Round(value * control.DeviceDpi() / 96.0F))
        End Function
    End Module

End Namespace
