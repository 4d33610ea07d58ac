' Test helpers: a stand-in page as the host joins the plug-in to it, and a way to answer the modal
' window (message box or dialog) that an action opens.

Imports KernelManageObject
Imports LMHypKernelWrp9

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Page
    ''' <summary>A page, with the form "Form1" on it when withForm is set.</summary>
    Function NewPage(ByVal withForm As Boolean) As CLMKernel
        Dim kernel As New CLMKernel("Page1")
        If withForm Then kernel.AddObject(New OBJForm(), "Form1", 0, 0)
        Return kernel
    End Function

    ''' <summary>Puts a field of that kind on the page; setup changes it before Init runs.</summary>
    Function AddField(ByVal kernel As CLMKernel, ByVal name As String, ByVal type As OBJFField.EFormType,
                      Optional ByVal setup As Action(Of OBJFField) = Nothing) As OBJFField
        Dim field As New OBJFField()
        field.m_type = type
        If setup IsNot Nothing Then setup(field)
        kernel.AddObject(field, name, 100, 50)
        Return field
    End Function

    Function Item(ByVal value As String, ByVal associate As String, ByVal selected As Boolean) As OBJFField.CValue
        Return New OBJFField.CValue() With {.m_value = value, .m_associatevalue = associate, .m_selected = selected}
    End Function

    ''' <summary>
    ''' Runs action; when a modal window opens during it, close is called with that window and must
    ''' close it.
    ''' </summary>
    Sub Answer(ByVal action As Action, ByVal close As Action(Of Form))
        Dim answered As Boolean = False
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    Dim window As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                    If window Is Nothing Then Exit Sub
                    timer.Stop()
                    answered = True
                    close(window)
                End Sub
            timer.Start()
            action()
        End Using
        Assert.True(answered, "no modal window opened")
    End Sub

    ''' <summary>Runs action and answers the message box that it opens with result.</summary>
    Sub Answer(ByVal result As DialogResult, ByVal action As Action)
        Answer(action, Sub(window) window.DialogResult = result)
    End Sub
End Module
