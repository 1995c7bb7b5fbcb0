' Draws a strip of window caption buttons as one owner-painted control: minimise, an optional
' maximise, and close. Each slot index is mapped by CommandAt to a command number 0, 1 or 2, and
' both painting and click dispatch switch on that number. BoxOf turns a slot into its rectangle
' and IndexAt does the reverse. Mouse movement keeps _hot, the hovered slot, and repaints only
' when it changes. All sizes scale from a 96 DPI base, and the control resizes itself again once
' its handle exists.
Imports System.Drawing.Drawing2D

Friend NotInheritable Class CaptionButtons
    Inherits Control

    Private Shared ReadOnly CloseHot As Color = Color.FromArgb(196, 43, 28)
    Private ReadOnly _maximise As Boolean
    ''' <summary>
    ''' Hovered slot index, not command number; -1 means no button is hovered.
    ''' </summary>
    Private _hot As Integer = -1

    Friend Event MinimiseClicked As EventHandler
    Friend Event MaximiseClicked As EventHandler
    Friend Event CloseClicked As EventHandler

    Friend Sub New(Optional maximise As Boolean = True)
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        _maximise = maximise
        ' At 144 DPI each button is CInt(46*144/96) = 69 wide and CInt(32*144/96) = 48 high, so
        ' three buttons give 207 by 48.
        Size = New Size(ButtonWidth * Count, ButtonHeight)
        TabStop = False
    End Sub

    Private ReadOnly Property ButtonWidth As Integer
        Get
            Return CInt(46 * DeviceDpi / 96)
        End Get
    End Property

    Private ReadOnly Property ButtonHeight As Integer
        Get
            Return CInt(32 * DeviceDpi / 96)
        End Get
    End Property

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        ApplyScale()
    End Sub

    ''' <summary>
    ''' Recomputes the size from the current DeviceDpi, so calling it again after the DPI changes
    ''' brings the strip back in line with the painted boxes.
    ''' </summary>
    Friend Sub ApplyScale()
        Size = New Size(ButtonWidth * Count, ButtonHeight)
    End Sub

    Private ReadOnly Property Count As Integer
        Get
            Return If(_maximise, 3, 2)
        End Get
    End Property

    'minimise, maximise, close when maximising; otherwise minimise and close
    Private Function CommandAt(index As Integer) As Integer
        If _maximise Then
            Return index
        End If
        ' Without maximise, slot 1 maps to command 2 (close), so slots stay numbered 0 to Count-1
        ' while command 1 is never produced.
        Return If(index = 0, 0, 2)
    End Function

    Private Function BoxOf(index As Integer) As Rectangle
        Return New Rectangle(index * ButtonWidth, 0, ButtonWidth, ButtonHeight)
    End Function

    Private Function IndexAt(spot As Point) As Integer
        For index As Integer = 0 To Count - 1
            If BoxOf(index).Contains(spot) Then
                Return index
            End If
        Next index
        Return -1
    End Function

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim index As Integer = IndexAt(e.Location)
        ' Moves within the same button, or across empty space while already at -1, cause no
        ' repaint.
        If index = _hot Then
            Return
        End If
        _hot = index
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        If _hot < 0 Then
            Return
        End If
        _hot = -1
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.Button <> MouseButtons.Left Then
            Return
        End If
        Dim index As Integer = IndexAt(e.Location)
        If index < 0 Then
            Return
        End If
        ' Only the command number decides which event fires, so a two-button strip raises
        ' MinimiseClicked or CloseClicked and never MaximiseClicked.
        Select Case CommandAt(index)
            Case 0
                RaiseEvent MinimiseClicked(Me, EventArgs.Empty)
            Case 1
                RaiseEvent MaximiseClicked(Me, EventArgs.Empty)
            Case 2
                RaiseEvent CloseClicked(Me, EventArgs.Empty)
        End Select
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Using backdrop As New SolidBrush(BackColor)
            e.Graphics.FillRectangle(backdrop, ClientRectangle)
        End Using
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        For index As Integer = 0 To Count - 1
            Dim box As Rectangle = BoxOf(index)
            Dim hovered As Boolean = index = _hot
            Dim command As Integer = CommandAt(index)
            If hovered Then
                ' A hovered close button is filled with solid red; the other buttons get a
                ' translucent white wash (alpha 46) that lightens whatever BackColor is.
                Using wash As New SolidBrush(If(command = 2, CloseHot, Color.FromArgb(46, 255, 255, 255)))
                    e.Graphics.FillRectangle(wash, box)
                End Using
            End If
            ' reach is half the glyph's size: 5 px at 96 DPI, and CInt(7.5) = 8 at 144 DPI. The
            ' pen never gets thinner than 1.2.
            Dim reach As Integer = CInt(5 * DeviceDpi / 96)
            Dim weight As Single = Math.Max(1.2F, 1.2F * DeviceDpi / 96.0F)
            Using mark As New Pen(ForeColor, weight)
                Dim centre As New Point(box.X + box.Width \ 2, box.Y + box.Height \ 2)
                Select Case command
                    Case 0
                        e.Graphics.DrawLine(mark, centre.X - reach, centre.Y, centre.X + reach, centre.Y)
                    Case 1
                        e.Graphics.DrawRectangle(mark, centre.X - reach, centre.Y - reach, reach * 2, reach * 2)
                    ' Close is drawn as an X from two diagonals crossing at the box centre.
                    Case Else
                        e.Graphics.DrawLine(mark, centre.X - reach, centre.Y - reach, centre.X + reach, centre.Y + reach)
                        e.Graphics.DrawLine(mark, centre.X + reach, centre.Y - reach, centre.X - reach, centre.Y + reach)
                End Select
            End Using
        Next index
    End Sub
End Class
