' Stands in for Control.DeviceDpi and Control.LogicalToDeviceUnits (.NET Framework 4.7 WinForms),
' which Mono's WinForms lacks: called as control.DeviceDpi, control.LogicalToDeviceUnits(value), or
' LogicalToDeviceUnits(value) inside a control. Mono has one DPI for the whole screen, so logical
' pixels scale by that DPI over 96.
Imports System.Runtime.CompilerServices

Namespace System.Windows.Forms

    Public Module ControlDpi
        <Extension>
        Public Function DeviceDpi(control As Control) As Integer
            Using screen As Drawing.Graphics = Drawing.Graphics.FromHwnd(IntPtr.Zero)
                Return CInt(screen.DpiX)
            End Using
        End Function

        <Extension>
        Public Function LogicalToDeviceUnits(control As Control, value As Integer) As Integer
            Return LogicalToDeviceUnits(value)
        End Function

        Public Function LogicalToDeviceUnits(value As Integer) As Integer
            Return CInt(Math.Round(value * DeviceDpi(Nothing) / 96.0F))
        End Function
    End Module

End Namespace
