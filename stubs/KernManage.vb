' Stand-in for the host page editor's library KernManage: finds the objects of a page.

Namespace KernManage

    Public Class CKernelManage
        ''' <summary>The page's object of that name, or Nothing.</summary>
        Public Function GetManageObjectFromName(ByVal kernel As Object, ByVal name As String) As KernelManageObject.CLMManageObject
            Dim obj As LMHypKernelWrp9.CLMObject = CType(kernel, LMHypKernelWrp9.CLMKernel).FindObject(name)
            If obj Is Nothing Then Return Nothing
            Return obj.ManageObject
        End Function
    End Class

End Namespace
