Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports LMHypKernelWrp9

''' <summary>
''' Checks the property class that the host puts in its property grid for a form field. Each test
''' gets that class from the Properties helper, which initialises it with the field's page and a
''' fresh PropertyGrid, then reads or sets properties through TypeDescriptor, as the grid does.
''' Edits made this way are expected to change the field, its width and the page's undo entries.
''' EditorContext plays the grid's side of an editor session, so the items editor and the choice
''' lists can run without a visible grid.
''' </summary>
Public Class PropertyGridTests

    ''' <summary>The field's property class, made ready as the host does for its grid.</summary>
    Private Shared Function Properties(ByVal field As OBJFField) As FormFieldPropertyClass
        ' The kernel is taken from the field's own wrapper, so the field must already be on a
        ' page.
        Dim kernel As CLMKernel = Nothing
        field.m_objectwrp.GetKernel(kernel)
        Dim result As FormFieldPropertyClass = field.GetPropertyClass()
        result.Init(kernel, New PropertyGrid())
        Return result
    End Function

    ''' <summary>The properties that the grid shows: the browsable ones.</summary>
    Private Shared Function Names(ByVal component As Object) As String()
        ' Only browsable properties are kept, which is the set the grid lists.
        Return TypeDescriptor.GetProperties(component, {BrowsableAttribute.Yes}).Cast(Of PropertyDescriptor)().Select(Function(p) p.Name).ToArray()
    End Function

    <Fact>
    Public Sub TheGridShowsThePropertiesOfTheFieldKind()
        Dim kernel As CLMKernel = NewPage(True)
        Dim text() As String = Names(Properties(AddField(kernel, "Input1", OBJFField.EFormType.TYPE_INPUTTEXT)))
        ' A text field shows its text settings, owner form and variable, and none of the names in
        ' the second list.
        For Each name As String In {"Size", "MaxChars", "TextType", "Empty", "MustAlpha", "MustDigit", "MustMail", "Value", "OwnerForm", "Variable"}
            Assert.Contains(name, text)
        Next
        For Each name As String In {"Cols", "Rows", "Items", "NBLines", "AllowMultiSelect", "Action", "InitialyCheck", "Maximize"}
            Assert.DoesNotContain(name, text)
        Next
        ' A list box shows its item settings and hides Value.
        Dim list() As String = Names(Properties(AddField(kernel, "Input2", OBJFField.EFormType.TYPE_INPUTLISTBOX)))
        For Each name As String In {"Items", "NBLines", "AllowMultiSelect"}
            Assert.Contains(name, list)
        Next
        Assert.DoesNotContain("Value", list)
    End Sub

    <Fact>
    Public Sub SettingSizeInTheGridResizesTheFieldAndRecordsUndo()
        Dim kernel As CLMKernel = NewPage(True)
        Dim field As OBJFField = AddField(kernel, "Input1", OBJFField.EFormType.TYPE_INPUTTEXT)
        Dim props As FormFieldPropertyClass = Properties(field)
        ' Going through the property descriptor runs the same setter that the grid runs.
        TypeDescriptor.GetProperties(props)("Size").SetValue(props, 20)
        Assert.Equal(20, field.m_size)
        ' Worked example: a size of 20 is expected to give a width of 126 and exactly one undo
        ' entry, which is the field's wrapper.
        Assert.Equal(126, field.m_objectwrp.w)
        Assert.Same(field.m_objectwrp, kernel.UndoEntries.Single())
    End Sub

    <Fact>
    Public Sub TextTypeSetsPasswordOrMultiLine()
        Dim field As OBJFField = AddField(NewPage(True), "Input1", OBJFField.EFormType.TYPE_INPUTTEXT)
        Dim props As FormFieldPropertyClass = Properties(field)
        ' Choosing multi-line sets m_multilines, clears m_password and widens the field to 182.
        props.TextType = FormFieldPropertyClass.ETextType.TYPE_MULTILINES
        Assert.True(field.m_multilines)
        Assert.False(field.m_password)
        Assert.Equal(182, field.m_objectwrp.w)
        props.TextType = FormFieldPropertyClass.ETextType.TYPE_PASSWORD
        ' Password is expected to read back as the text type and to clear m_multilines, so the two
        ' choices exclude each other.
        Assert.Equal(FormFieldPropertyClass.ETextType.TYPE_PASSWORD, props.TextType)
        Assert.False(field.m_multilines)
    End Sub

    <Fact>
    Public Sub TheChoicesListThePageFormsAndVariables()
        Dim kernel As CLMKernel = NewPage(True)
        kernel.AddObject(New OBJForm(), "Form2", 0, 100)
        Dim field As OBJFField = AddField(kernel, "Input1", OBJFField.EFormType.TYPE_INPUTTEXT, Sub(f) f.m_Variable = "name")
        AddField(kernel, "Input2", OBJFField.EFormType.TYPE_INPUTTEXT, Sub(f) f.m_Variable = "mail")
        ' The context's Instance is the property class, so the choices come from the page that
        ' class was initialised with.
        Dim context As New EditorContext(Properties(field), False)
        ' Forms are listed in page order, and the variables are those of Input1 and Input2, also
        ' in page order.
        Assert.Equal({"Form1", "Form2"}, New OwnerFormChoice().GetStandardValues(context).Cast(Of String)())
        Assert.Equal({"name", "mail"}, New VariableChoice().GetStandardValues(context).Cast(Of String)())
    End Sub

    <Fact>
    Public Sub TheItemsEditorStoresTheRowsOnOKAndNothingOnCancel()
        Dim kernel As CLMKernel = NewPage(True)
        Dim field As OBJFField = AddField(kernel, "Input1", OBJFField.EFormType.TYPE_INPUTCOMBOBOX,
            Sub(f) f.m_ListValue = {Item("Red", "1", True), Item("Blue", "", False)})
        Dim props As FormFieldPropertyClass = Properties(field)
        Dim before() As OBJFField.CValue = field.m_ListValue

        ' On Cancel the dialog still adds Green, but the field keeps the very same items array and
        ' no undo entry is recorded.
        Call New CItemsEditor().EditValue(New EditorContext(props, False), New EditorContext(props, False), "Red, Blue")
        Assert.Same(before, field.m_ListValue)
        Assert.Empty(kernel.UndoEntries)

        ' On OK the rows are read back from the dialog, and Green  [g] splits into the value Green
        ' and the associate value g. Only Green stays checked, the field itself is recorded for
        ' undo, and its width becomes 51.
        Call New CItemsEditor().EditValue(New EditorContext(props, True), New EditorContext(props, True), "Red, Blue")
        Assert.Equal({"Red|1|False", "Blue||False", "Green|g|True"},
                     field.m_ListValue.Select(Function(i) i.m_value & "|" & i.m_associatevalue & "|" & i.m_selected))
        Assert.Same(field, kernel.UndoEntries(0))
        Assert.Equal(51, field.m_objectwrp.w)
    End Sub

    ''' <summary>
    ''' The grid's side of an edit: the property being edited and an editor service whose dialog
    ''' adds a checked row "Green  [g]" to the items drop-down, then presses OK or Cancel.
    ''' </summary>
    Private Class EditorContext
        Implements ITypeDescriptorContext, IWindowsFormsEditorService

        ''' <summary>
        ''' The object being edited, which is returned as Instance.
        ''' </summary>
        Private ReadOnly m_instance As Object
        ''' <summary>
        ''' Decides whether ShowDialog presses OK or Cancel.
        ''' </summary>
        Private ReadOnly m_pressOK As Boolean

        Public Sub New(ByVal instance As Object, ByVal pressOK As Boolean)
            m_instance = instance
            m_pressOK = pressOK
        End Sub

        Public Function ShowDialog(ByVal dialog As Form) As DialogResult Implements IWindowsFormsEditorService.ShowDialog
            ' The editor's dialog must be a UCItems; any other form fails this conversion.
            Dim items As UCItems = dialog
            ' Showing the dialog modeless creates its controls so they can be clicked without
            ' blocking the test.
            items.Show()
            ' Adds a row in the form value, two spaces, bracketed associate value, which UCItems
            ' splits back, and checks it.
            items.CheckedListBoxCombo.SetItemChecked(items.CheckedListBoxCombo.Items.Add("Green  [g]"), True)
            If m_pressOK Then items.ButOk.PerformClick() Else items.ButCancel.PerformClick()
            items.Close()
            ' The result is whatever the pressed button set on the dialog.
            Return items.DialogResult
        End Function

        Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
            ' Returns itself for every service type, so the editor finds its
            ' IWindowsFormsEditorService here.
            Return Me
        End Function

        Public ReadOnly Property Instance As Object Implements ITypeDescriptorContext.Instance
            Get
                Return m_instance
            End Get
        End Property

        ''' <summary>
        ''' Left as Nothing, since the editors tested here are expected to need neither a container
        ''' nor a descriptor.
        ''' </summary>
        Public ReadOnly Property Container As IContainer Implements ITypeDescriptorContext.Container
        Public ReadOnly Property PropertyDescriptor As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor

        Public Sub CloseDropDown() Implements IWindowsFormsEditorService.CloseDropDown
        End Sub

        Public Sub DropDownControl(ByVal control As Control) Implements IWindowsFormsEditorService.DropDownControl
        End Sub

        Public Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
        End Sub

        ''' <summary>
        ''' Returns True so the change is allowed to go ahead.
        ''' </summary>
        Public Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
            Return True
        End Function
    End Class
End Class
