' Stand-ins for the host page editor's Options and Position tabs, which the host fills for the
' chosen object. Each shows what the object hands it.

Public Class TabOptions
    Inherits UserControl
    Private ReadOnly m_text As New Label With {.Dock = DockStyle.Fill}

    Public Sub New()
        Controls.Add(m_text)
    End Sub

    Public Sub Init(ByVal obj As LMHypKernelWrp9.CLMObject, ByVal abbreviation As String)
        Dim names() As String = Nothing
        Dim actions() As String = Nothing
        obj.GetEventsName(names)
        obj.GetActionsName(actions)
        m_text.Text = abbreviation & ": " & obj.objectname & vbCrLf & vbCrLf &
            "Events: " & String.Join(", ", names) & vbCrLf & vbCrLf & "Actions: " & String.Join(", ", actions)
    End Sub
End Class

Public Class TabPosition
    Inherits UserControl
    Private ReadOnly m_text As New Label With {.Dock = DockStyle.Fill}

    Public Sub New()
        Controls.Add(m_text)
    End Sub

    Public Sub InitTP(ByVal obj As LMHypKernelWrp9.CLMObject, ByVal ParamArray flags() As Boolean)
        m_text.Text = String.Format("{0}: x {1}, y {2}, width {3}, height {4}", obj.objectname, obj.x, obj.y, obj.w, obj.h) &
            vbCrLf & vbCrLf & "Flags: " & String.Join(", ", flags)
    End Sub
End Class
