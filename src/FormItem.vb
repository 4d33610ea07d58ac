''' <summary>
''' Dialog for one list item: its shown value and the associated value that the form submits.
''' OK and Cancel close it with the matching DialogResult.
''' </summary>
Public Class FormItem
    Inherits System.Windows.Forms.Form

    Private m_kernel As LMHypKernelWrp9.CLMKernel

    Public Sub New(ByRef kernel As LMHypKernelWrp9.CLMKernel)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        m_kernel = kernel
        LMWebCreatorKernelRes9.VBHelpers.LMInitControls(Me.Controls, m_kernel)
    End Sub

    Private Sub ButOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOk.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class
