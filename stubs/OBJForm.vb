' Stand-in for the form object that another plug-in of the host page editor adds to a page. A form
' field names its form in m_OwnerForm, and the form writes those fields inside its form element.

Public Class OBJForm
    Inherits KernelManageObject.CLMManageObject

    Private ReadOnly Property Wrapper() As LMHypKernelWrp9.CLMObject
        Get
            Return CType(m_privateobjectwrp, LMHypKernelWrp9.CLMObject)
        End Get
    End Property

    Public Overrides Sub Init(ByVal objet As Object)
        MyBase.Init(objet)
        Wrapper.w = 120
        Wrapper.h = 24
    End Sub

    Public Overrides Function SetPageMarkerTag() As String
        Return "FORM {"
    End Function

    Public Overrides Function GetPresetName() As String
        Return "Form"
    End Function

    Public Overrides Sub Draw(ByVal graf As Graphics, ByVal xi As Integer, ByVal yi As Integer, ByVal wi As Integer, ByVal hi As Integer)
        Using pen As New Pen(Color.Gray) With {.DashStyle = Drawing2D.DashStyle.Dash}
            graf.DrawRectangle(pen, xi, yi, wi - 1, hi - 1)
        End Using
        TextRenderer.DrawText(graf, "<form> " & ObjectName, SystemFonts.DefaultFont, New Point(xi + 3, yi + 4), Color.Gray)
    End Sub

    Public Overrides Sub DrawThumbnail(ByVal graf As Graphics, ByVal wi As Integer, ByVal hi As Integer)
        graf.DrawRectangle(Pens.Gray, 1, 1, wi - 3, hi - 3)
    End Sub

    ''' <summary>The fields of the page that name this form as their owner form.</summary>
    Private Function Fields() As List(Of LMHypKernelWrp9.CLMObject)
        Dim kernel As LMHypKernelWrp9.CLMKernel = Nothing
        Wrapper.GetKernel(kernel)
        Return kernel.Objects.FindAll(Function(o) o.ManageObject.GetType().Name = "OBJFField" AndAlso
                                          CObj(o.ManageObject).m_OwnerForm = ObjectName)
    End Function

    Public Overrides Function ExportHTMLLayoutObjectPre(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameStart As String, ByVal strFrameEnd As String, ByVal alt As String, ByVal userid As String, ByRef tab As Integer) As Boolean
        fio.WriteString("<form name='" & ObjectName & "' id='" & ObjectName & "' method='post'>")
        For Each field As LMHypKernelWrp9.CLMObject In Fields()
            CObj(field.ManageObject).FormFieldExportHTMLLayout(fio, ObjectName)
        Next
        fio.WriteString("</form>")
        Return True
    End Function

    ''' <summary>
    ''' Each field gets the base parameters "'name',x,y,w,h,visible,z-index" from its wrapper.
    ''' </summary>
    Public Overrides Function ExportToDHTML(ByVal fio As KernFileIO.KernFileIO, ByVal userid As String, ByVal strBaseParam As String) As Boolean
        Dim zindex As Integer = 0
        For Each field As LMHypKernelWrp9.CLMObject In Fields()
            Dim baseparam As String = String.Join(",", "'" & field.objectname & "'", field.x, field.y, field.w, field.h, "true", zindex)
            CObj(field.ManageObject).FormFieldExportToDHTML(fio, baseparam, ObjectName)
            zindex += 1
        Next
        Return True
    End Function
End Class
