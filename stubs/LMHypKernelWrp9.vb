' Stand-in for the host page editor's library LMHypKernelWrp9 (the kernel and its object wrapper).
' The host can't be had here; this keeps one page in memory so that the plug-in can run.

Namespace LMHypKernelWrp9

    ''' <summary>
    ''' One page: its name, then the objects on it in the order they were put there.
    ''' </summary>
    Public Class CLMKernel
        Public PageName As String
        Public Language As String = "en-US"
        Public Objects As New List(Of CLMObject)
        ''' <summary>Each entry is the object given to PushUndoModifyObject, or "END" for a mark.</summary>
        Public UndoEntries As New List(Of Object)

        Public Event Modified()
        Public Event SizeChanged(ByVal objectname As String)
        Public Event PropertyChanged(ByVal objectname As String)

        Public Sub New(ByVal name As String)
            PageName = name
        End Sub

        ''' <summary>
        ''' Makes the wrapper of manage, registers it on the page and calls manage.Init with it.
        ''' </summary>
        Public Function AddObject(ByVal manage As KernelManageObject.CLMManageObject, ByVal name As String, ByVal x As Integer, ByVal y As Integer) As CLMObject
            Dim obj As New CLMObject(Me, manage, name)
            obj.x = x
            obj.y = y
            Objects.Add(obj)
            manage.Init(obj)
            Return obj
        End Function

        Public Sub RemoveObject(ByVal name As String)
            Objects.RemoveAll(Function(o) o.objectname = name)
        End Sub

        Public Function FindObject(ByVal name As String) As CLMObject
            Return Objects.Find(Function(o) o.objectname = name)
        End Function

        Public Sub GetListObjectName(ByRef list() As String)
            Dim names As New List(Of String) From {PageName}
            names.AddRange(Objects.Select(Function(o) o.objectname))
            list = names.ToArray()
        End Sub

        Public Function GetEditFont() As String
            Return FontFamily.GenericSansSerif.Name
        End Function

        Public Sub GetAppliactionLanguage(ByRef lang As String)
            lang = Language
        End Sub

        Public Sub PushUndoModifyObject(ByVal obj As Object, ByVal startmark As Boolean)
            UndoEntries.Add(obj)
        End Sub

        Public Sub UndoPropertyMarkEnd(ByVal endmark As Boolean)
            UndoEntries.Add("END")
        End Sub

        Public Sub ForceEventObjectModified()
            RaiseEvent Modified()
        End Sub

        Public Sub ReflectSizeChange(ByVal objectname As String)
            RaiseEvent SizeChanged(objectname)
        End Sub

        Public Sub ReflectPropertyChange(ByVal objectname As String)
            RaiseEvent PropertyChanged(objectname)
        End Sub
    End Class

    ''' <summary>
    ''' The host's wrapper of one object on the page: its name, box, events and actions.
    ''' </summary>
    Public Class CLMObject
        Public Property objectname As String
        Public Property x As Integer
        Public Property y As Integer
        Public Property w As Integer
        Public Property h As Integer
        Public ReadOnly ManageObject As KernelManageObject.CLMManageObject
        Private ReadOnly m_kernel As CLMKernel
        Private m_eventsname() As String = New String() {}
        Private m_eventsdesc() As String = New String() {}
        Private m_actionsname() As String = New String() {}
        Private m_actionsdesc() As String = New String() {}

        Public Sub New(ByVal kernel As CLMKernel, ByVal manage As KernelManageObject.CLMManageObject, ByVal name As String)
            m_kernel = kernel
            ManageObject = manage
            objectname = name
        End Sub

        Public Sub GetKernel(ByRef kernel As CLMKernel)
            kernel = m_kernel
        End Sub

        Public Sub GetEventsName(ByRef list() As String)
            list = CType(m_eventsname.Clone(), String())
        End Sub

        Public Sub GetEventsDescription(ByRef list() As String)
            list = CType(m_eventsdesc.Clone(), String())
        End Sub

        Public Sub SetEventsNameDescription(ByVal names() As String, ByVal descriptions() As String)
            m_eventsname = names
            m_eventsdesc = descriptions
        End Sub

        Public Sub GetActionsName(ByRef list() As String)
            list = CType(m_actionsname.Clone(), String())
        End Sub

        Public Sub GetActionsDescription(ByRef list() As String)
            list = CType(m_actionsdesc.Clone(), String())
        End Sub

        Public Sub SetActionsNameDescription(ByVal names() As String, ByVal descriptions() As String)
            m_actionsname = names
            m_actionsdesc = descriptions
        End Sub
    End Class

End Namespace
