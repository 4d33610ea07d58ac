Imports LMHypKernelWrp9

''' <summary>
''' Drives the editor control that the field's ShowTabElement places on a host tab page, through
''' that control's own text boxes, radio buttons, checks and buttons. ShowTab builds a shown window
''' with one tab page and returns the TabFormField added to it. Each test then edits the tab and
''' reads the field back, showing how changes in the tab reach the field's kind, items, width and
''' undo entries. The last test runs the items drop-down UCItems on its own, including how it splits
''' a shown row back into a value and an associate value.
''' </summary>
Public Class TabFormFieldTests

    ''' <summary>Shows the field's tab in a window, as the host fills its tab page.</summary>
    Private Shared Function ShowTab(ByVal window As Form, ByVal field As OBJFField) As TabFormField
        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        Dim page As New TabPage("Field")
        tabs.TabPages.Add(page)
        ' The window is shown before the tab is filled, because a control's Visible reads False
        ' while its window is hidden, and the panel checks below depend on it.
        window.ClientSize = New Size(620, 360)
        window.Controls.Add(tabs)
        window.Show()
        field.ShowTabElement(page)
        ' Exactly one TabFormField is expected on the page.
        Return page.Controls.OfType(Of TabFormField)().Single()
    End Function

    Private Shared Function ListField(ByVal kernel As CLMKernel) As OBJFField
        ' Three items, with only Red checked and only Red carrying an associate value.
        Return AddField(kernel, "Input1", OBJFField.EFormType.TYPE_INPUTLISTBOX,
            Sub(f) f.m_ListValue = {Item("Red", "1", True), Item("Blue", "", False), Item("Green", "", False)})
    End Function

    <Fact>
    Public Sub InitFillsTheTabFromAListField()
        Using window As New Form()
            Dim tab As TabFormField = ShowTab(window, ListField(NewPage(True)))
            ' A row shows the value, two spaces and the associate value in brackets; a row without
            ' an associate value shows the value alone.
            Assert.Equal({"Red  [1]", "Blue", "Green"}, tab.CheckedListBoxListBox.Items.Cast(Of String)())
            Assert.Equal({0}, tab.CheckedListBoxListBox.CheckedIndices.Cast(Of Integer)())
            ' A list size of 2 is expected. The field set no variable or owner form, yet vInput1
            ' and Form1, the page's only form, are shown.
            Assert.Equal("2", tab.TextBoxListSize.Text)
            Assert.Equal("vInput1", tab.ComboBoxVariable.Text)
            Assert.Equal("Form1", tab.ComboBoxOwnerForm.Text)
            Assert.True(tab.RadioList.Checked)
            Assert.True(tab.PanelListField.Visible)
            Assert.False(tab.PanelTextField.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingAnotherKindShowsItsPanelAlone()
        Dim kernel As CLMKernel = NewPage(True)
        Dim field As OBJFField = AddField(kernel, "Input1", OBJFField.EFormType.TYPE_INPUTTEXT)
        Using window As New Form()
            Dim tab As TabFormField = ShowTab(window, field)
            Assert.True(tab.PanelTextField.Visible)
            ' The undo count is taken first so the entries added by the kind change can be found.
            Dim undo As Integer = kernel.UndoEntries.Count
            tab.RadioList.Checked = True
            Assert.Equal(OBJFField.EFormType.TYPE_INPUTLISTBOX, field.m_type)
            Dim panels() As Panel = {tab.PanelTextField, tab.PanelListField, tab.PanelComboField, tab.PanelCheckField,
                                     tab.PanelRadioField, tab.PanelHiddenField, tab.PanelButtonField}
            Assert.Equal({tab.PanelListField}, panels.Where(Function(p) p.Visible))
            Assert.True(kernel.UndoEntries.Count > undo)
            ' The first entry added by the change is the field's wrapper.
            Assert.Same(field.m_objectwrp, kernel.UndoEntries(undo))
        End Using
    End Sub

    <Fact>
    Public Sub ColsRefusesFewerThanThreeAndTakesFortyAndEscapeKeepsTheMultiLineValue()
        Dim field As OBJFField = AddField(NewPage(True), "Input1", OBJFField.EFormType.TYPE_INPUTTEXT, Sub(f) f.m_multilines = True)
        Using window As New Form()
            Dim tab As TabFormField = ShowTab(window, field)
            Assert.True(tab.TextBoxCols.Visible)
            ' A value of 2 is below three columns, so validation opens a message box, answered
            ' with OK, and m_cols keeps -1.
            tab.TextBoxCols.Text = "2"
            Answer(DialogResult.OK, Sub() tab.ValidateChildren())
            Assert.Equal(-1, field.m_cols)
            tab.TextBoxCols.Text = "40"
            ' A value of 40 is accepted, and the field widens to 226.
            tab.ValidateChildren()
            Assert.Equal(40, field.m_cols)
            Assert.Equal(226, field.m_objectwrp.w)

            tab.TextBoxInputMultiLinesText.Text = "two" & vbCrLf & "lines"
            ' OnKeyUp is protected, so reflection calls it to send Escape as the box would, and
            ' the typed two lines must stay in m_Value.
            GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(
                tab.TextBoxInputMultiLinesText, {New KeyEventArgs(Keys.Escape)})
            Assert.Equal("two" & vbCrLf & "lines", field.m_Value)
        End Using
    End Sub

    <Fact>
    Public Sub UpSwapsTheItemsWithTheirChecksAndDeleteRemovesOne()
        Dim field As OBJFField = ListField(NewPage(True))
        Using window As New Form()
            Dim tab As TabFormField = ShowTab(window, field)
            ' Moving Blue up swaps it with Red, and Red's check and associate value 1 travel with
            ' it to index 1.
            tab.CheckedListBoxListBox.SelectedIndex = 1
            tab.ButListBoxUp.PerformClick()
            Assert.Equal({"Blue|False", "Red|True", "Green|False"}, field.m_ListValue.Select(Function(i) i.m_value & "|" & i.m_selected))
            Assert.Equal("1", field.m_ListValue(1).m_associatevalue)

            tab.CheckedListBoxListBox.SelectedIndex = 0
            ' Deleting Blue at index 0 leaves Red and Green, and the selection stays on index 0,
            ' which is now Red.
            tab.ButDelItemListbox.PerformClick()
            Assert.Equal({"Red", "Green"}, field.m_ListValue.Select(Function(i) i.m_value))
            Assert.Equal(0, tab.CheckedListBoxListBox.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub ACheckInTheItemsListIsStoredInTheField()
        Dim field As OBJFField = ListField(NewPage(True))
        field.m_allowmultiselect = True
        Using window As New Form()
            Dim tab As TabFormField = ShowTab(window, field)
            ' With multi-select on, checking Green keeps Red checked.
            tab.CheckedListBoxListBox.SetItemChecked(2, True)
            Assert.Equal({True, False, True}, field.m_ListValue.Select(Function(i) i.m_selected))

            ' The combo panel shows the same item flags, and its checks write to the same items.
            tab.RadioCombo.Checked = True
            Assert.Equal({True, False, True}, field.m_ListValue.Select(Function(i) i.m_selected))
            tab.CheckedListBoxCombo.SetItemChecked(0, False)
            tab.CheckedListBoxCombo.SetItemChecked(2, False)
            tab.CheckedListBoxCombo.SetItemChecked(1, True)
            Assert.Equal({False, True, False}, field.m_ListValue.Select(Function(i) i.m_selected))

            tab.RadioList.Checked = True
            ' Turning multi-select off clears every check.
            tab.CheckBoxListMultipleSelection.Checked = False
            Assert.Equal({False, False, False}, field.m_ListValue.Select(Function(i) i.m_selected))
            tab.CheckedListBoxListBox.SetItemChecked(0, True)
            tab.CheckedListBoxListBox.SetItemChecked(2, True)
            tab.CheckedListBoxListBox.SelectedIndex = 1
            ' With multi-select off, only the last check, Green, is kept, and selecting Blue does
            ' not check it.
            Assert.Equal({False, False, True}, field.m_ListValue.Select(Function(i) i.m_selected))
        End Using
    End Sub

    <Fact>
    Public Sub TheItemDialogAddsItsValueAndAssociatedValue()
        Dim field As OBJFField = ListField(NewPage(True))
        Using window As New Form()
            Dim tab As TabFormField = ShowTab(window, field)
            Answer(Sub() tab.ButAddItemListbox.PerformClick(),
                   Sub(dialog)
                       Dim itemdlg As FormItem = dialog
                       ' The value may itself contain brackets; only the associate value goes in
                       ' the trailing bracket pair of the shown row.
                       itemdlg.TextValue.Text = "Yellow[1]"
                       itemdlg.TextAssValue.Text = "#ff0"
                       itemdlg.ButOk.PerformClick()
                   End Sub)
            ' The new row is appended at index 3 and stored with its value and associate value
            ' kept apart.
            Assert.Equal("Yellow[1]  [#ff0]", tab.CheckedListBoxListBox.Items(3))
            Assert.Equal("Yellow[1]|#ff0", field.m_ListValue(3).m_value & "|" & field.m_ListValue(3).m_associatevalue)
        End Using
    End Sub

    <Fact>
    Public Sub TheItemsDropDownShowsTheItemsAndSplitsThemBack()
        Using items As New UCItems(NewPage(True))
            ' Init fills the list from the given items and checks the selected ones.
            items.Init(Nothing, {Item("Red", "1", True), Item("Blue", "", False)})
            Assert.Equal({"Red  [1]", "Blue"}, items.CheckedListBoxCombo.Items.Cast(Of String)())
            Assert.Equal({0}, items.CheckedListBoxCombo.CheckedIndices.Cast(Of Integer)())
            Dim value As String = Nothing, associate As String = Nothing
            items.GetValueAndAssValueFromString("Red  [1]", value, associate)
            Assert.Equal("Red", value)
            Assert.Equal("1", associate)
            ' a[b  [1] is expected to split into a[b and 1, while a[b with no closing pair stays
            ' whole with an empty associate value.
            items.GetValueAndAssValueFromString("a[b  [1]", value, associate)
            Assert.Equal("a[b|1", value & "|" & associate)
            items.GetValueAndAssValueFromString("a[b", value, associate)
            Assert.Equal("a[b|", value & "|" & associate)

            ' Checking Blue and then selecting Red leaves only Blue checked, so the combo list
            ' keeps a single check.
            items.CheckedListBoxCombo.SetItemChecked(1, True)
            items.CheckedListBoxCombo.SelectedIndex = 0
            Assert.Equal({1}, items.CheckedListBoxCombo.CheckedIndices.Cast(Of Integer)())
        End Using
    End Sub
End Class
