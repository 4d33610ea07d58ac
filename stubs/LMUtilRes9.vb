' Stand-in for the host page editor's library LMUtilRes9: its separator line control.

Namespace LMUtilRes9

    ''' <summary>A separator: a dark line with a light line under it, across the control.</summary>
    Public Class LMShadowLine
        Inherits Control

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim y As Integer = Height \ 2 - 1
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, y, Width - 1, y)
            e.Graphics.DrawLine(SystemPens.ControlLightLight, 0, y + 1, Width - 1, y + 1)
        End Sub
    End Class

End Namespace
