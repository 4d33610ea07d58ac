' Stand-in for the host page editor's library LMWebCreatorKernelRes9: its helpers and the base of
' the property grid classes of plug-ins.

Imports System.ComponentModel

Namespace LMWebCreatorKernelRes9

    Public Class VBHelpers
        ''' <summary>
        ''' The host translates the controls into its language here; the stand-in host has one
        ''' language, so the controls keep the texts that their resources set.
        ''' </summary>
        Public Shared Sub LMInitControls(ByVal controls As Control.ControlCollection, ByVal kernel As Object)
        End Sub

        Public Shared Function LMSplitString(ByVal str As String, ByVal separator As String) As String()
            Return Split(str, separator)
        End Function

        ''' <summary>A JavaScript identifier: a letter, "_" or "$", then letters, digits, "_" or "$".</summary>
        Public Function IsObjectNameValid(ByVal kernel As Object, ByVal name As String) As Boolean
            Return System.Text.RegularExpressions.Regex.IsMatch(name, "^[A-Za-z_$][A-Za-z0-9_$]*$")
        End Function
    End Class

    Public Class PositionDlgInPropertygrid
        ''' <summary>Places the form just under the property grid, moved up where the screen ends.</summary>
        Public Sub Position(ByVal grid As Control, ByVal form As Form)
            Dim area As Rectangle = Screen.FromControl(grid).WorkingArea
            Dim under As Point = grid.PointToScreen(New Point(0, grid.Height))
            form.StartPosition = FormStartPosition.Manual
            form.Location = New Point(Math.Min(under.X, area.Right - form.Width), Math.Min(under.Y, area.Bottom - form.Height))
        End Sub
    End Class

    Public Class CLink
    End Class

    ''' <summary>A property grid category given by its key: "CAT_OPTIONS" is shown as "Options".</summary>
    Public Class GlobalizedCategoryAttribute
        Inherits CategoryAttribute

        Public Sub New(ByVal key As String)
            MyBase.New(key)
        End Sub

        Protected Overrides Function GetLocalizedString(ByVal value As String) As String
            Dim text As String = Replace(value, "CAT_", "", 1, 1)
            Return StrConv(text, VbStrConv.ProperCase)
        End Function
    End Class

    ''' <summary>
    ''' Passes reads and writes on to the wrapped descriptor; a write first records an undo entry
    ''' for the object through its kernel.
    ''' </summary>
    Public Class GlobalizedBaseObjectPropertyDescriptor
        Inherits PropertyDescriptor
        Private ReadOnly m_basePD As PropertyDescriptor
        Private ReadOnly m_object As LMHypKernelWrp9.CLMObject

        Public Sub New(ByVal basePD As PropertyDescriptor, ByVal obj As LMHypKernelWrp9.CLMObject)
            MyBase.New(basePD)
            m_basePD = basePD
            m_object = obj
        End Sub

        Public Overrides ReadOnly Property ComponentType As Type
            Get
                Return m_basePD.ComponentType
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                Return m_basePD.IsReadOnly
            End Get
        End Property

        Public Overrides ReadOnly Property PropertyType As Type
            Get
                Return m_basePD.PropertyType
            End Get
        End Property

        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return m_basePD.CanResetValue(component)
        End Function

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return m_basePD.GetValue(component)
        End Function

        Public Overrides Sub ResetValue(ByVal component As Object)
            m_basePD.ResetValue(component)
        End Sub

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            Dim kernel As LMHypKernelWrp9.CLMKernel = Nothing
            m_object.GetKernel(kernel)
            kernel.PushUndoModifyObject(m_object, False)
            m_basePD.SetValue(component, value)
        End Sub

        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return m_basePD.ShouldSerializeValue(component)
        End Function
    End Class

    ''' <summary>
    ''' The base of a plug-in's property grid class: the host's own properties of every object, and
    ''' the list of properties that the grid shows, which the derived class builds.
    ''' </summary>
    Public Class ClassBasePropertiesObject
        Implements ICustomTypeDescriptor

        Public m_object As LMHypKernelWrp9.CLMObject
        Public m_kernel As LMHypKernelWrp9.CLMKernel
        Public m_propertygrid As PropertyGrid
        Public globalizedProps As PropertyDescriptorCollection

        Public Sub SetObjectBase(ByVal obj As LMHypKernelWrp9.CLMObject)
            m_object = obj
        End Sub

        Public Overridable Sub Init(ByVal _kernel As Object, ByVal _propertygrid As PropertyGrid)
            m_kernel = _kernel
            m_propertygrid = _propertygrid
        End Sub

        Public Overridable Function DerivedClassGetProperties() As PropertyDescriptorCollection
            Return TypeDescriptor.GetProperties(Me, True)
        End Function

        Public Overridable Function DerivedClassGetPropertiesParam(ByVal attributes() As Attribute) As PropertyDescriptorCollection
            Return TypeDescriptor.GetProperties(Me, attributes, True)
        End Function

        Public Property Maximize As Boolean

        Public Property Width As Integer
            Get
                Return m_object.w
            End Get
            Set(ByVal value As Integer)
                m_object.w = value
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return m_object.h
            End Get
            Set(ByVal value As Integer)
                m_object.h = value
            End Set
        End Property

        Public Property Link As CLink
        Public Property ToolTip As String = ""
        Public Property RollOver As String = ""
        Public Property Event_Action As String = ""

        Public Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
            Return DerivedClassGetProperties()
        End Function

        Public Function GetProperties(ByVal attributes() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
            Return DerivedClassGetPropertiesParam(attributes)
        End Function

        Public Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
            Return Me
        End Function

        Public Function GetAttributes() As AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
            Return TypeDescriptor.GetAttributes(Me, True)
        End Function

        Public Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
            Return TypeDescriptor.GetClassName(Me, True)
        End Function

        Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
            Return TypeDescriptor.GetComponentName(Me, True)
        End Function

        Public Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
            Return TypeDescriptor.GetConverter(Me, True)
        End Function

        Public Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
            Return TypeDescriptor.GetDefaultEvent(Me, True)
        End Function

        Public Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
            Return TypeDescriptor.GetDefaultProperty(Me, True)
        End Function

        Public Function GetEditor(ByVal editorBaseType As Type) As Object Implements ICustomTypeDescriptor.GetEditor
            Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
        End Function

        Public Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
            Return TypeDescriptor.GetEvents(Me, True)
        End Function

        Public Function GetEvents(ByVal attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
            Return TypeDescriptor.GetEvents(Me, attributes, True)
        End Function
    End Class

End Namespace
