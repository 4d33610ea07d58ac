' Exposes a form field's settings in a WinForms PropertyGrid by reading and writing the OBJFField
' held in m_ff. The grid's property list is built once from this class's own reflected properties
' and filtered by the field's type and multi-line flag, then kept in globalizedProps. Setters that
' change what the field shows call RecalcFormField, while the check flags are only stored. Two
' string converters fill drop-down lists from the field's form names and variables. A third
' converter and CItemsEditor make the Items list editable only through a checklist dialog, which
' writes the result back between the kernel's undo calls.
Option Strict Off
Option Explicit On


Imports LMWebCreatorKernelRes9
Imports LMHypKernelWrp9
Imports KernelManageObject
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Drawing
Imports System.Drawing.Design

Public Class FormFieldPropertyClass
    Inherits ClassBasePropertiesObject
    ''' <summary>
    ''' The field every property reads and writes; OwnerFormChoice, VariableChoice and CItemsEditor
    ''' also reach it through the grid's context.Instance.
    ''' </summary>
    Public m_ff As OBJFField

    ''' <summary>
    ''' objet goes to the base class, whose m_object is what AddProp binds its descriptors to, while
    ''' manobjet becomes m_ff; with Option Strict Off that assignment is a run-time conversion,
    ''' which throws if manobjet is not an OBJFField.
    ''' </summary>
    Sub New(ByVal objet As LMHypKernelWrp9.CLMObject, ByVal manobjet As KernelManageObject.CLMManageObject)
        MyBase.New()
        MyBase.SetObjectBase(objet)
        m_ff = manobjet
    End Sub

    Overrides Sub Init(ByVal _kernel As Object, ByVal _propertygrid As System.Windows.Forms.PropertyGrid)
        MyBase.Init(_kernel, _propertygrid)
    End Sub

    ''' <summary>
    ''' Wraps each reflected property in a GlobalizedBaseObjectPropertyDescriptor bound to m_object
    ''' and drops those that do not apply to the current m_ff.m_type. Names not listed in the Select
    ''' pass through unchanged. For example, a TYPE_INPUTTEXT field with m_multilines True keeps
    ''' Value, Cols, Rows, TextType, Empty and the three Must checks, but loses Size, MaxChars,
    ''' InitialyCheck, AllowMultiSelect, Items, NBLines and Action.
    ''' </summary>
    Private Sub AddProp(ByVal globalizedProps As PropertyDescriptorCollection, ByVal baseprops As System.ComponentModel.PropertyDescriptorCollection)

        For Each prop As PropertyDescriptor In baseprops
            Select Case prop.Name
                Case "Value"
                    ' List and combo boxes take their content from Items, so Value is left out for
                    ' those two types only.
                    If (m_ff.m_type <> OBJFField.EFormType.TYPE_INPUTLISTBOX And m_ff.m_type <> OBJFField.EFormType.TYPE_INPUTCOMBOBOX) Then
                        globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
                    End If


                Case "InitialyCheck"
                    If (m_ff.m_type = OBJFField.EFormType.TYPE_INPUTRADIOBOX Or m_ff.m_type = OBJFField.EFormType.TYPE_INPUTCHECKBOX) Then
                        globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
                    End If

                Case "AllowMultiSelect"
                    If (m_ff.m_type = OBJFField.EFormType.TYPE_INPUTLISTBOX) Then
                        globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
                    End If

                Case "Items"
                    If (m_ff.m_type = OBJFField.EFormType.TYPE_INPUTLISTBOX Or m_ff.m_type = OBJFField.EFormType.TYPE_INPUTCOMBOBOX) Then
                        globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
                    End If

                Case "NBLines"
                    If (m_ff.m_type = OBJFField.EFormType.TYPE_INPUTLISTBOX) Then
                        globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
                    End If

                Case "Size"
                    ' A password field has m_multilines False because the TextType setter clears
                    ' it, so password fields also show Size and MaxChars, like single-line text.
                    If (m_ff.m_type = OBJFField.EFormType.TYPE_INPUTTEXT And Not m_ff.m_multilines) Then
                        globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
                    End If

                Case "MaxChars"
                    If (m_ff.m_type = OBJFField.EFormType.TYPE_INPUTTEXT And Not m_ff.m_multilines) Then
                        globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
                    End If

                Case "Cols"
                    ' Cols and Rows are the multi-line counterpart of Size and MaxChars; for a
                    ' given text field, exactly one of the two pairs is kept.
                    If (m_ff.m_type = OBJFField.EFormType.TYPE_INPUTTEXT And m_ff.m_multilines) Then
                        globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
                    End If

                Case "Rows"
                    If (m_ff.m_type = OBJFField.EFormType.TYPE_INPUTTEXT And m_ff.m_multilines) Then
                        globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
                    End If

                Case "Action"
                    If (m_ff.m_type = OBJFField.EFormType.TYPE_INPUTBUTTON) Then
                        globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
                    End If

                Case "TextType"
                    If (m_ff.m_type = OBJFField.EFormType.TYPE_INPUTTEXT) Then
                        globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
                    End If

                Case "Empty"
                    If (m_ff.m_type = OBJFField.EFormType.TYPE_INPUTTEXT) Then
                        globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
                    End If

                Case "MustAlpha"
                    If (m_ff.m_type = OBJFField.EFormType.TYPE_INPUTTEXT) Then
                        globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
                    End If

                Case "MustDigit"
                    If (m_ff.m_type = OBJFField.EFormType.TYPE_INPUTTEXT) Then
                        globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
                    End If

                Case "MustMail"
                    If (m_ff.m_type = OBJFField.EFormType.TYPE_INPUTTEXT) Then
                        globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
                    End If

                Case Else
                    globalizedProps.Add(New GlobalizedBaseObjectPropertyDescriptor(prop, m_object))
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Shares the globalizedProps cache with DerivedClassGetProperties, so whichever runs first
    ''' fills it, and later calls return that set whatever attributes they pass. Nothing in this
    ''' class resets globalizedProps, so the list keeps the type and text mode that held at the
    ''' first call.
    ''' </summary>
    Overrides Function DerivedClassGetPropertiesParam(ByVal attributes() As Attribute) As PropertyDescriptorCollection
        If globalizedProps Is Nothing Then
            ' The True argument makes TypeDescriptor skip custom type descriptors and reflect on
            ' this class's declared properties, rather than coming back through this override.
            Dim baseprops As System.ComponentModel.PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, attributes, True)
            ' A collection made from Nothing starts empty and can be added to, which AddProp
            ' relies on.
            globalizedProps = New System.ComponentModel.PropertyDescriptorCollection(Nothing)
            AddProp(globalizedProps, baseprops)
        End If
        Return globalizedProps
    End Function

    ''' <summary>
    ''' méthode qui définit les propriétés à afficher
    ''' </summary>
    Overrides Function DerivedClassGetProperties() As PropertyDescriptorCollection
        If globalizedProps Is Nothing Then
            Dim baseprops As System.ComponentModel.PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, True)
            globalizedProps = New System.ComponentModel.PropertyDescriptorCollection(Nothing)
            AddProp(globalizedProps, baseprops)
        End If
        Return globalizedProps
    End Function

    ''' <summary>
    ''' These read-only Overloads declarations mask the base properties for reflection on this type:
    ''' Browsable(False) hides Maximize, Link, ToolTip, RollOver and Event_Action from the grid.
    ''' </summary>
    <Browsable(False)> _
    Public Overloads ReadOnly Property Maximize() As Boolean
        Get
            Return MyBase.Maximize
        End Get
    End Property

    ''' <summary>
    ''' Width and Height stay visible, but they move to CAT_OPTIONS and are read-only here because
    ''' only getters are declared.
    ''' </summary>
    <GlobalizedCategoryAttribute("CAT_OPTIONS")> _
    Public Overloads ReadOnly Property Width() As Integer
        Get
            Return MyBase.Width
        End Get
    End Property

    <GlobalizedCategoryAttribute("CAT_OPTIONS")> _
    Public Overloads ReadOnly Property Height() As Integer
        Get
            Return MyBase.Height
        End Get
    End Property

    <Browsable(False)> _
    Public Overloads ReadOnly Property Link() As LMWebCreatorKernelRes9.CLink
        Get
            Return MyBase.Link
        End Get
    End Property

    <Browsable(False)> _
    Public Overloads ReadOnly Property ToolTip() As String
        Get
            Return MyBase.ToolTip
        End Get
    End Property

    <Browsable(False)> _
    Public Overloads ReadOnly Property RollOver() As String
        Get
            Return MyBase.RollOver
        End Get
    End Property

    <Browsable(False)> _
    Public Overloads ReadOnly Property Event_Action() As String
        Get
            Return MyBase.Event_Action
        End Get
    End Property

    ''' <summary>
    ''' How a text field takes its text, as the tab's single-line, multi-line and password radios
    ''' set m_multilines and m_password.
    ''' </summary>
    Public Enum ETextType
        TYPE_SINGLELINE = 1
        TYPE_MULTILINES = 2
        TYPE_PASSWORD = 3
    End Enum

    ''' <summary>
    ''' The values of m_buttonaction.
    ''' </summary>
    Public Enum EButtonAction
        TYPE_SUBMIT = 1
        TYPE_RESET = 2
    End Enum

    ''' <summary>
    ''' OwnerFormChoice marks its list as exclusive, so the grid accepts only a form name from that
    ''' list.
    ''' </summary>
    <GlobalizedCategoryAttribute("CAT_FIELD"), TypeConverter(GetType(OwnerFormChoice))> _
    Public Property OwnerForm() As String
        Get
            Return m_ff.m_OwnerForm
        End Get
        Set(ByVal value As String)
            m_ff.m_OwnerForm = value
        End Set
    End Property

    ''' <summary>
    ''' VariableChoice marks its list as not exclusive: the names it lists are suggestions, and a
    ''' typed name is stored as well.
    ''' </summary>
    <GlobalizedCategoryAttribute("CAT_FIELD"), TypeConverter(GetType(VariableChoice))> _
    Public Property Variable() As String
        Get
            Return m_ff.m_Variable
        End Get
        Set(ByVal value As String)
            m_ff.m_Variable = value
        End Set
    End Property

    <GlobalizedCategoryAttribute("CAT_FIELD")> _
    Public Property Value() As String
        Get
            Return m_ff.m_Value
        End Get
        Set(ByVal value As String)
            m_ff.m_Value = value
            ' Value, TextType, NBLines, Size, Cols, Rows and the Items editor call RecalcFormField
            ' after writing; the option and check setters such as MaxChars, Action and the Must
            ' flags do not.
            m_ff.RecalcFormField()
        End Set
    End Property

    <GlobalizedCategoryAttribute("CAT_FIELD")> _
    Public Property InitialyCheck() As Boolean
        Get
            Return m_ff.m_checked
        End Get
        Set(ByVal value As Boolean)
            m_ff.m_checked = value
        End Set
    End Property

    <GlobalizedCategoryAttribute("CAT_FIELD")> _
    Public Property TextType() As ETextType
        Get
            ' Password is tested before multi-line, so if both flags were ever set, the getter
            ' would report TYPE_PASSWORD.
            If m_ff.m_password Then Return ETextType.TYPE_PASSWORD
            If m_ff.m_multilines Then Return ETextType.TYPE_MULTILINES
            Return ETextType.TYPE_SINGLELINE
        End Get
        Set(ByVal value As ETextType)
            ' Both flags are always rewritten, so at most one stays True: TYPE_MULTILINES gives
            ' password False and multilines True, and TYPE_SINGLELINE clears both. The change
            ' alters which size properties AddProp would choose, but the cached list is not
            ' rebuilt here.
            m_ff.m_password = (value = ETextType.TYPE_PASSWORD)
            m_ff.m_multilines = (value = ETextType.TYPE_MULTILINES)
            m_ff.RecalcFormField()
        End Set
    End Property

    <GlobalizedCategoryAttribute("CAT_FIELD")> _
    Public Property Action() As EButtonAction
        Get
            Return m_ff.m_buttonaction
        End Get
        Set(ByVal value As EButtonAction)
            m_ff.m_buttonaction = value
        End Set
    End Property

    ''' <summary>
    ''' The items' shown values. The items change through CItemsEditor alone: text typed into the
    ''' grid is not taken, and the setter is there so that the grid offers the editor's button.
    ''' </summary>
    <GlobalizedCategoryAttribute("CAT_FIELD"), Editor(GetType(CItemsEditor), GetType(UITypeEditor)), _
        TypeConverter(GetType(ItemsNoEditableConverter))> _
    Public Property Items() As String
        Get
            ' Shows only each item's m_value, joined with a comma and a space, so items "A" and
            ' "B" read "A, B"; associated values and selection flags are not shown.
            Return String.Join(", ", m_ff.m_ListValue.Select(Function(item) item.m_value))
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    <GlobalizedCategoryAttribute("CAT_OPTIONS")> _
    Public Property AllowMultiSelect() As Boolean
        Get
            Return m_ff.m_allowmultiselect
        End Get
        Set(ByVal value As Boolean)
            m_ff.m_allowmultiselect = value
        End Set
    End Property

    ''' <summary>
    ''' The rows that a list shows, kept in m_size as Size is for a text field.
    ''' </summary>
    <GlobalizedCategoryAttribute("CAT_OPTIONS")> _
    Public Property NBLines() As Integer
        Get
            Return m_ff.m_size
        End Get
        Set(ByVal value As Integer)
            ' NBLines and Size both store into m_size. AddProp shows NBLines only for list boxes
            ' and Size only for single-line text, so one number serves whichever the field is.
            m_ff.m_size = value
            m_ff.RecalcFormField()
        End Set
    End Property

    <GlobalizedCategoryAttribute("CAT_OPTIONS")> _
    Public Property Size() As Integer
        Get
            Return m_ff.m_size
        End Get
        Set(ByVal value As Integer)
            m_ff.m_size = value
            m_ff.RecalcFormField()
        End Set
    End Property

    <GlobalizedCategoryAttribute("CAT_OPTIONS")> _
    Public Property MaxChars() As Integer
        Get
            Return m_ff.m_maxlength
        End Get
        Set(ByVal value As Integer)
            ' The maximum length is stored without a recalculation, unlike the size fields above.
            m_ff.m_maxlength = value
        End Set
    End Property

    <GlobalizedCategoryAttribute("CAT_OPTIONS")> _
    Public Property Cols() As Integer
        Get
            Return m_ff.m_cols
        End Get
        Set(ByVal value As Integer)
            m_ff.m_cols = value
            m_ff.RecalcFormField()
        End Set
    End Property

    <GlobalizedCategoryAttribute("CAT_OPTIONS")> _
    Public Property Rows() As Integer
        Get
            Return m_ff.m_rows
        End Get
        Set(ByVal value As Integer)
            m_ff.m_rows = value
            m_ff.RecalcFormField()
        End Set
    End Property

    ''' <summary>
    ''' The "must not be empty" check, which the tab calls Required.
    ''' </summary>
    <GlobalizedCategoryAttribute("CAT_CHECKS")> _
    Public Property Empty() As Boolean
        Get
            Return m_ff.m_required
        End Get
        Set(ByVal value As Boolean)
            m_ff.m_required = value
        End Set
    End Property

    <GlobalizedCategoryAttribute("CAT_CHECKS")> _
    Public Property MustAlpha() As Boolean
        Get
            Return m_ff.m_mustalpha
        End Get
        Set(ByVal value As Boolean)
            m_ff.m_mustalpha = value
        End Set
    End Property

    <GlobalizedCategoryAttribute("CAT_CHECKS")> _
    Public Property MustDigit() As Boolean
        Get
            Return m_ff.m_mustdigit
        End Get
        Set(ByVal value As Boolean)
            m_ff.m_mustdigit = value
        End Set
    End Property

    <GlobalizedCategoryAttribute("CAT_CHECKS")> _
    Public Property MustMail() As Boolean
        Get
            Return m_ff.m_mustmail
        End Get
        Set(ByVal value As Boolean)
            m_ff.m_mustmail = value
        End Set
    End Property
End Class

''' <summary>
''' Supplies the form names for OwnerForm from the field's LoadListFormName.
''' </summary>
Public Class OwnerFormChoice : Inherits StringConverter

    ' Offers a list of standard values.
    Public Overrides Function GetStandardValuesSupported( _
            ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ' The list of standard values is exhaustive.
    Public Overrides Function GetStandardValuesExclusive( _
            ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ' Return the list of standard values.
    Public Overrides Function GetStandardValues( _
    ByVal context As ITypeDescriptorContext) As _
    StandardValuesCollection
        Dim str() As String
        Dim propclass As FormFieldPropertyClass

        ' With several objects selected, the grid passes an array, and only element 0 supplies the
        ' list; that element must be a FormFieldPropertyClass, or CType throws.
        If TypeOf context.Instance Is System.Array Then
            With CType(context.Instance, System.Array)
                propclass = CType(.GetValue(0), FormFieldPropertyClass)
            End With
        Else
            propclass = CType(context.Instance, FormFieldPropertyClass)
        End If
        ' str is filled only by this call, and the collection is built from whatever the call
        ' leaves in it.
        propclass.m_ff.LoadListFormName(str)
        Return New StandardValuesCollection(str)
    End Function
End Class

''' <summary>
''' Same lookup as OwnerFormChoice, but it lists variable names from LoadListVariable and lets the
''' user type other names.
''' </summary>
Public Class VariableChoice : Inherits StringConverter

    ' Offers a list of standard values.
    Public Overrides Function GetStandardValuesSupported( _
            ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ' The list of standard values is not exhaustive.
    Public Overrides Function GetStandardValuesExclusive( _
            ByVal context As ITypeDescriptorContext) As Boolean
        Return False
    End Function

    ' Return the list of standard values.
    Public Overrides Function GetStandardValues( _
    ByVal context As ITypeDescriptorContext) As _
    StandardValuesCollection
        Dim propclass As FormFieldPropertyClass
        If TypeOf context.Instance Is System.Array Then
            With CType(context.Instance, System.Array)
                propclass = CType(.GetValue(0), FormFieldPropertyClass)
            End With
        Else
            propclass = CType(context.Instance, FormFieldPropertyClass)
        End If
        Dim strarray() As String
        propclass.m_ff.LoadListVariable(strarray)
        Return New StandardValuesCollection(strarray)
    End Function
End Class


''' <summary>
''' Turns off the converter's standard-value list for Items, so the grid offers no value list of its
''' own there; the only way to edit the items is the button from CItemsEditor.
''' </summary>
Public Class ItemsNoEditableConverter : Inherits StringConverter

    ' Offers no list of standard values.
    Public Overrides Function GetStandardValuesSupported( _
            ByVal context As ITypeDescriptorContext) As Boolean
        Return False
    End Function

    ' The list of standard values is exhaustive.
    Public Overrides Function GetStandardValuesExclusive( _
            ByVal context As ITypeDescriptorContext) As Boolean
        ' There is no list to restrict while GetStandardValuesSupported returns False.
        Return True
    End Function
End Class


''' <summary>
''' Edits a field's item list in a UCItems checklist. Each entry's text is split into a value and an
''' associated value, and its check box becomes the item's selected flag.
''' </summary>
Public Class CItemsEditor : Inherits UITypeEditor
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function GetEditStyle( _
                    ByVal context As ITypeDescriptorContext) _
                    As UITypeEditorEditStyle

        ' With a multiple selection, no editor button is offered. EditValue therefore runs for a
        ' single object, which the plain CType of context.Instance below relies on.
        If TypeOf (context.Instance) Is System.Array Then
            Return UITypeEditorEditStyle.None
        Else
            ' DropDown gives the grid its arrow button; EditValue then opens UCItems modally
            ' through ShowDialog, not as a drop-down.
            Return UITypeEditorEditStyle.DropDown
        End If
    End Function

    Public Overrides Function EditValue( _
    ByVal context As ITypeDescriptorContext, _
    ByVal provider As IServiceProvider, _
    ByVal value As Object) _
    As Object
        Dim i As Integer
        Dim assvalue As String
        Dim item As Object
        Dim valuevar As String
        Dim field As OBJFField
        Dim listvalue() As OBJFField.CValue

        Dim propclass As FormFieldPropertyClass

        propclass = CType(context.Instance, FormFieldPropertyClass)
        field = propclass.m_ff
        Dim edSvc As IWindowsFormsEditorService = _
            CType(provider.GetService(GetType( _
            IWindowsFormsEditorService)),  _
                  IWindowsFormsEditorService)
        ' Starts from the field's current items and multi-select setting, so the list shown
        ' matches what is stored. The setting comes first, as Init's checks meet the one-check rule.
        Dim selectItems As New UCItems(propclass.m_kernel)
        selectItems.m_allowmultiselect = field.m_allowmultiselect
        selectItems.Init(edSvc, field.m_ListValue)

        Dim uti As New LMWebCreatorKernelRes9.PositionDlgInPropertygrid
        ' Places the dialog relative to the property grid before it is shown.
        uti.Position(propclass.m_propertygrid, selectItems)

        edSvc.ShowDialog(selectItems)
        ' Only OK applies the edit; on any other result, the field is left as it was and the
        ' dialog is just disposed.
        If selectItems.DialogResult = System.Windows.Forms.DialogResult.OK Then
            ' Called before m_ListValue is replaced and matched by UndoPropertyMarkEnd after the
            ' recalculation, so the whole item change lies between the two kernel calls.
            propclass.m_kernel.PushUndoModifyObject(field, True)

            ' The new array has one slot per list entry; with no entries, ReDim to -1 gives an
            ' empty array, and the field ends with no items.
            ReDim listvalue(selectItems.CheckedListBoxCombo.Items.Count - 1)

            For i = 0 To selectItems.CheckedListBoxCombo.Items.Count - 1 Step 1
                item = selectItems.CheckedListBoxCombo.Items(i)
                ' Splits the entry's display text back into the value and the associated value
                ' that become the new CValue.
                selectItems.GetValueAndAssValueFromString(CStr(item), valuevar, assvalue)
                listvalue(i) = New OBJFField.CValue()
                listvalue(i).m_value = valuevar
                listvalue(i).m_associatevalue = assvalue
                ' The check box state becomes m_selected: if entry 2 is checked and the others are
                ' not, only listvalue(2).m_selected is True.
                If selectItems.CheckedListBoxCombo.GetItemCheckState(i) = CheckState.Checked Then
                    listvalue(i).m_selected = True
                Else
                    listvalue(i).m_selected = False
                End If
            Next i
            ' The field gets a whole new array, so items removed in the dialog are gone rather
            ' than kept from the old list.
            field.m_ListValue = listvalue
            ' The drawn size follows the new items, as after an item edit in the tab.
            field.RecalcFormField()

            propclass.m_kernel.UndoPropertyMarkEnd(True)
            propclass.m_kernel.ForceEventObjectModified()
            propclass.m_kernel.ReflectPropertyChange(field.ObjectName)
        End If
        ' Runs after both the OK and the cancel path, once the dialog's list has been read.
        selectItems.Dispose()

        ' The new items are written straight to the field, so the original value is returned and the
        ' grid sees no value change; ReflectPropertyChange above refreshes the display.
        Return value
    End Function
End Class
