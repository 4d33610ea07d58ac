' Lets the user edit a list of entries, each a value with an optional associate, inside a
' drop-down run by a Windows Forms editor service. Init fills a checked list box from CValue
' items, writing each as "value  [associate]" and checking the selected ones; add and modify build
' the same text from a FormItem dialog, and GetValueAndAssValueFromString splits it back. The up
' and down buttons move the selected entry and keep its check state. Unless m_allowmultiselect is
' True, the check handlers clear the other checks whenever an entry is checked.
Imports System.Windows.Forms.Design

Public Class UCItems
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Kernel passed to every FormItem dialog and used once to initialise this form's controls.
    ''' </summary>
    Private m_kernel As LMHypKernelWrp9.CLMKernel
    ''' <summary>
    ''' Set by Init; OK and Cancel call CloseDropDown on it, so Init must run before either button
    ''' is clicked.
    ''' </summary>
    Public m_service As IWindowsFormsEditorService
    ''' <summary>
    ''' False means single-check mode, read by the ItemCheck handler and ValidCheckForComboBox.
    ''' </summary>
    Public m_allowmultiselect As Boolean = False

    ''' <summary>
    ''' LMInitControls runs after InitializeComponent so that the controls it walks already exist.
    ''' </summary>
    Public Sub New(ByRef kernel As LMHypKernelWrp9.CLMKernel)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Get a reference to the kernel
        m_kernel = kernel
        'Initialise the controls.
        LMWebCreatorKernelRes9.VBHelpers.LMInitControls(Me.Controls, m_kernel)

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Splits an entry of the form "value  [associate]". For "Red  [1]", "  [" is at 4 and "]" at 8,
    ''' so value is "Red" and associate is "1". Without "  [" or a closing "]" at the end the whole
    ''' string is the value and associate is empty.
    ''' </summary>
    Public Sub GetValueAndAssValueFromString(ByVal str As String, ByRef value As String, ByRef associate As String)
        Dim pos1 As Integer
        Dim pos2 As Integer
        value = str
        associate = ""
        ' The last "  [" and the "]" that ends the entry bound the associate value, so the value
        ' itself may hold brackets.
        pos1 = InStrRev(value, "  [")
        pos2 = InStrRev(value, "]")
        If pos1 > 0 And pos2 = Len(value) Then
            ' The exact "  [" separator is written by Init, add and modify.
            value = Mid(str, 1, pos1 - 1)
            associate = Mid(str, pos1 + 3, pos2 - pos1 - 3)
        End If
    End Sub
    Private Sub ButOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOk.Click
        'Raise the accept event of the dialog box.
        DialogResult = Windows.Forms.DialogResult.OK
        m_service.CloseDropDown()

    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        'Raise the cancel event of the dialog box.
        DialogResult = Windows.Forms.DialogResult.Cancel
        m_service.CloseDropDown()
    End Sub
    ''' <summary>
    ''' Entries are appended to whatever the list already holds, in the order of listvalue.
    ''' </summary>
    Public Sub Init(ByVal service As System.Windows.Forms.Design.IWindowsFormsEditorService, ByVal listvalue() As OBJFField.CValue)

        Dim i As Integer
        Dim value As String
        Dim index As Integer

        m_service = service

        For i = 0 To listvalue.Length - 1
            value = listvalue(i).m_value
            ' An empty associate gives the bare value, so parsing it back yields an empty
            ' associate; "Red" with "1" gives "Red  [1]".
            If listvalue(i).m_associatevalue <> "" Then value = value & "  [" & listvalue(i).m_associatevalue & "]"
            index = CheckedListBoxCombo.Items.Add(value)
            If listvalue(i).m_selected Then
                ' SetItemCheckState raises ItemCheck, so in single-check mode each selected entry
                ' clears the earlier ones and only the last selected stays checked.
                CheckedListBoxCombo.SetItemCheckState(index, Windows.Forms.CheckState.Checked)
            End If
        Next i
    End Sub

    Private Sub ButAddItemCombo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAddItemCombobox.Click
        Dim Form As New FormItem(m_kernel)
        Dim value As String

        Form.ShowDialog()
        ' A cancelled dialog or an empty value adds nothing, even when an associate was typed.
        If Form.DialogResult = DialogResult.OK And Form.TextValue.Text <> "" Then
            value = Form.TextValue.Text
            If Form.TextAssValue.Text <> "" Then value = value & "  [" & Form.TextAssValue.Text & "]"
            CheckedListBoxCombo.Items.Add(value)
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        Form.Dispose()
        Form = Nothing

    End Sub

    Private Sub ButDelItemCombo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDelItemCombobox.Click
        Dim i As Integer
        ' With no selection the click does nothing.
        If CheckedListBoxCombo.SelectedIndex = -1 Then Exit Sub
        i = CheckedListBoxCombo.SelectedIndex
        CheckedListBoxCombo.Items.RemoveAt(i)
        ' The selection stays at the same position, or moves to the new last item; deleting index
        ' 2 of 3 items selects index 1.
        If CheckedListBoxCombo.Items.Count > i Then
            CheckedListBoxCombo.SelectedIndex = i
        ElseIf CheckedListBoxCombo.Items.Count > 0 Then
            CheckedListBoxCombo.SelectedIndex = CheckedListBoxCombo.Items.Count - 1
        End If
    End Sub


    Private Sub ButModItemCombo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButModItemCombobox.Click
        Dim value As String
        Dim assvalue As String
        Dim Form As FormItem
        Dim str As Object
        Dim text As String

        If CheckedListBoxCombo.SelectedIndex = -1 Then Exit Sub
        str = CheckedListBoxCombo.Items.Item(CheckedListBoxCombo.SelectedIndex)
        ' The stored text is split so the dialog shows value and associate in separate boxes.
        GetValueAndAssValueFromString(str, text, assvalue)
        Form = New FormItem(m_kernel)
        Form.TextValue.Text = text
        Form.TextAssValue.Text = assvalue
        Form.ShowDialog()
        If Form.DialogResult = DialogResult.OK And Form.TextValue.Text <> "" Then
            value = Form.TextValue.Text
            If Form.TextAssValue.Text <> "" Then value = value & "  [" & Form.TextAssValue.Text & "]"
            CheckedListBoxCombo.Items.Item(CheckedListBoxCombo.SelectedIndex) = value
        End If
        Form.Dispose()
        Form = Nothing

    End Sub
    ''' <summary>
    ''' Each uncheck raises ItemCheck with Unchecked, which the handler ignores, so this does not
    ''' recurse.
    ''' </summary>
    Private Sub UnCheckAllForCombo()
        Dim i As Integer
        'Décocher tout les éléments
        For i = 0 To CheckedListBoxCombo.Items.Count - 1
            If CheckedListBoxCombo.GetItemCheckState(i) = Windows.Forms.CheckState.Checked Then
                CheckedListBoxCombo.SetItemCheckState(i, Windows.Forms.CheckState.Unchecked)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Backup for when more than one entry is checked in single-check mode: only the selected entry
    ''' is kept checked.
    ''' </summary>
    Private Sub ValidCheckForComboBox()
        If Not m_allowmultiselect Then
            If CheckedListBoxCombo.CheckedItems.Count > 1 Then
                'Décocher tout les éléments
                UnCheckAllForCombo()
                'Cocher l'élément courant
                CheckedListBoxCombo.SetItemCheckState(CheckedListBoxCombo.SelectedIndex, Windows.Forms.CheckState.Checked)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Selection changes and double-clicks both recheck the single-check rule.
    ''' </summary>
    Private Sub CheckedListBoxCombo_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckedListBoxCombo.SelectedValueChanged

        ValidCheckForComboBox()

    End Sub

    Private Sub CheckedListBoxCombo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckedListBoxCombo.DoubleClick
        ValidCheckForComboBox()
    End Sub

    ' In single-check mode a new check first clears the others, so the item just checked is the
    ' one that stays. ItemCheck comes before the new state, so that item is still unchecked here.
    Private Sub CheckedListBoxCombo_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBoxCombo.ItemCheck
        If Not m_allowmultiselect And e.NewValue = Windows.Forms.CheckState.Checked Then UnCheckAllForCombo()
    End Sub


    ''' <summary>
    ''' Moves the first selected entry up one place; index 0 is skipped because it cannot move up.
    ''' </summary>
    Private Sub ButComboBoxUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButComboBoxUp.Click
        Dim count As Integer
        Dim index As Integer
        Dim str As Object
        Dim check As System.Windows.Forms.CheckState

        If CheckedListBoxCombo.SelectedIndex = -1 Then Exit Sub
        count = CheckedListBoxCombo.Items.Count
        For index = 1 To count - 1
            If CheckedListBoxCombo.GetSelected(index) Then
                str = CheckedListBoxCombo.Items.Item(index)
                ' The check state is read before RemoveAt, since removing the item loses it.
                check = CheckedListBoxCombo.GetItemCheckState(index)
                CheckedListBoxCombo.Items.RemoveAt(index)
                CheckedListBoxCombo.Items.Insert(index - 1, str)
                ' RemoveAt drops the selection, so it is set again at the new position; with 3
                ' items and index 2 selected, the entry goes to index 1.
                CheckedListBoxCombo.SetSelected(index - 1, True)
                ' Restoring Checked raises ItemCheck, which in single-check mode clears the other
                ' checks first.
                CheckedListBoxCombo.SetItemCheckState(index - 1, check)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub ButComboBoxDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButComboBoxDown.Click
        Dim count As Integer
        Dim index As Integer
        Dim str As Object
        Dim check As System.Windows.Forms.CheckState
        If CheckedListBoxCombo.SelectedIndex = -1 Then Exit Sub
        count = CheckedListBoxCombo.Items.Count
        ' Starts at count - 2 because the last entry cannot move down; the move mirrors the up
        ' button.
        For index = count - 2 To 0 Step -1
            If CheckedListBoxCombo.GetSelected(index) Then
                str = CheckedListBoxCombo.Items.Item(index)
                check = CheckedListBoxCombo.GetItemCheckState(index)
                CheckedListBoxCombo.Items.RemoveAt(index)
                CheckedListBoxCombo.Items.Insert(index + 1, str)
                CheckedListBoxCombo.SetSelected(index + 1, True)
                CheckedListBoxCombo.SetItemCheckState(index + 1, check)
                Exit Sub
            End If
        Next
    End Sub

End Class
