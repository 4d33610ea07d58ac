' Edits one HTML form field in a property tab: FillFormFieldTab copies the field object's data
' into the controls, and each control's event handler writes a change back into that same object.
' Before a change is written, the kernel is asked to record an undo step for the wrapped object,
' and changes that alter how the field looks are followed by RecalcFormField. Init must run after
' construction; until then m_blnInitDone is False and nearly every handler returns at once, so
' filling the controls does not echo back into the field. Picking another field kind stores the
' new type, hides every kind panel, shows the chosen one and fills the tab again. List and
' drop-down items live as text in checked list boxes, and every edit rebuilds the field's whole
' item array from them.
Imports LMHypKernelWrp9
Imports KernManage
Imports LMWebCreatorKernelRes9
Imports KernFileIO
Imports LMFField.OBJFField


Public Class TabFormField
    ''' <summary>
    ''' Kernel object that holds the edited field; it is the argument of every PushUndoModifyObject
    ''' call, and its objectname goes to ReflectPropertyChange when a checked state changes.
    ''' </summary>
    Public m_objwrp As CLMObject
    ''' <summary>
    ''' The field object whose members the controls show and the handlers overwrite;
    ''' FillFormFieldTab reads it and the event handlers write it.
    ''' </summary>
    Public m_formfield As OBJFField

    ''' <summary>
    ''' Obtained from m_objwrp in the constructor and used for the application language, the undo
    ''' stack, name checks and control translation.
    ''' </summary>
    Public m_kernel As CLMKernel
    Public lang As String
    Public slang As String

    ''' <summary>
    ''' False until Init has filled the tab once. Handlers test it first, so the control changes
    ''' made while filling are not written back or recorded as undo steps.
    ''' </summary>
    Private m_blnInitDone As Boolean
    ''' <summary>
    ''' Looks up the error and warning texts by key in the "LMFField.strings" resources of this
    ''' assembly.
    ''' </summary>
    Dim ResMan As System.Resources.ResourceManager = New System.Resources.ResourceManager("LMFField.strings", Me.GetType().Assembly)
    ''' <summary>
    ''' Stores the field and its wrapper, reads the application language from the kernel, then
    ''' builds and translates the controls. The controls stay empty until Init is called.
    ''' </summary>
    Public Sub New(ByVal objmanage As OBJFField, ByVal obj As CLMObject)
        MyBase.New()
        Dim str As String
        Dim arr() As String

        'L'element de form field que l'on manipule
        m_formfield = objmanage

        m_objwrp = obj
        'Recup de la langue de l'application
        Call obj.GetKernel(m_kernel)
        Call m_kernel.GetAppliactionLanguage(str)
        ' The language string is split on "-", so "fr-FR" gives lang "fr" and slang "FR".
        arr = str.Split(New [Char]() {"-"C})
        lang = arr(0)
        slang = arr(1)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Init for I18N
        Call VBHelpers.LMInitControls(Me.Controls, m_kernel)

    End Sub

    ''' <summary>
    ''' Turns a list item's display string back into its value and associate. Items are shown as the
    ''' value, two spaces, then the associate in brackets. For "red  [#f00]" the last "  [" is at 4,
    ''' giving value Mid(str, 1, 3) = "red" and associate Mid(str, 7, 11 - 4 - 3) = "#f00". With no
    ''' "  [", or no "]" at the end, the whole string is the value and the associate is "".
    ''' </summary>
    Private Sub GetValueAndAssValueFromString(ByVal str As String, _
                         ByRef value As String, _
                         ByRef associate As String)

        Dim posopen As Integer
        Dim posclose As Integer

        value = str
        associate = ""
        ' InStrRev finds the last "  [" and the last "]", so the value may itself hold brackets.
        posopen = InStrRev(value, "  [")
        posclose = InStrRev(value, "]")
        ' Both tests are needed: for "a  [b] c" the last "]" is at 6 while the length is 8, so the
        ' whole string stays the value even though it holds "  [" and "]".
        If posopen > 0 And posclose = Len(value) Then
            value = Mid(str, 1, posopen - 1)
            ' The length posclose - posopen - 3 skips the three characters of "  [" and drops the
            ' closing "]"; for "x  []" it gives value "x" and an empty associate.
            associate = Mid(str, posopen + 3, posclose - posopen - 3)
        End If

    End Sub

    ''' <summary>
    ''' Fills the tab only on the first call and then sets m_blnInitDone, so later calls just return
    ''' and the handlers start writing to the field from this point on.
    ''' </summary>
    Public Sub Init()
        If m_blnInitDone Then Exit Sub

        FillFormFieldTab()

        Me.BringToFront()

        m_blnInitDone = True
    End Sub

    ''' <summary>
    ''' Checks only that a variable name was entered; with an empty name it shows the resource
    ''' message and returns, otherwise it does nothing.
    ''' </summary>
    Public Sub Finish()

        If ComboBoxVariable.Text = "" Then
            MsgBox(ResMan.GetString("RES_GENERAL_EMPTY_NAME"), MsgBoxStyle.Exclamation, ResMan.GetString("RES_ERROR"))
            Return

        End If


    End Sub

    'Fonction qui remplir l'onglet Formulaire avec les valeurs de l'objet form fiel
    Private Sub FillFormFieldTab()
        Dim indi As Integer
        Dim index As Integer
        Dim aVariable() As String
        Dim aOwner() As String
        Dim strValue As String
        Dim blnWasInitDone As Boolean

        ' Every list control is emptied before refilling, because this method also runs again
        ' after each change of field kind and would otherwise add the items twice.
        ComboBoxOwnerForm.Items.Clear()
        ComboBoxVariable.Items.Clear()
        CheckedListBoxListBox.Items.Clear()
        CheckedListBoxCombo.Items.Clear()

        ' BeginUpdate stops the four list controls from repainting while they fill; the matching
        ' EndUpdate calls come after the Select Case.
        ComboBoxVariable.BeginUpdate()
        ComboBoxOwnerForm.BeginUpdate()
        CheckedListBoxListBox.BeginUpdate()
        CheckedListBoxCombo.BeginUpdate()

        'Remplir les Variable possible
        Call m_formfield.LoadListVariable(aVariable)
        ' UBound of an empty array is -1, so an empty list of variables adds nothing and leaves
        ' the loop at once.
        For indi = 0 To UBound(aVariable)
            ComboBoxVariable.Items.Add(aVariable(indi))
        Next indi
        ' A field with no variable name gets "v" followed by the object name, so an object named
        ' "Field1" becomes "vField1". The name is written into the field itself, not just shown.
        If m_formfield.m_Variable = "" Then
            m_formfield.m_Variable = "v" & m_formfield.ObjectName
        End If
        ComboBoxVariable.Text = m_formfield.m_Variable

        'Remplir les nom de fomulaire
        Call m_formfield.LoadListFormName(aOwner)
        For indi = 0 To UBound(aOwner)
            ComboBoxOwnerForm.Items.Add(aOwner(indi))
        Next indi
        ' With no owner forms nothing is selected; with one, that form is chosen whatever the
        ' field holds; with more, the exact match of the stored owner is selected, and
        ' FindStringExact's -1 leaves no selection.
        If ComboBoxOwnerForm.Items.Count = 0 Then
        ElseIf ComboBoxOwnerForm.Items.Count = 1 Then
            ComboBoxOwnerForm.SelectedIndex = 0
        Else
            index = ComboBoxOwnerForm.FindStringExact(m_formfield.m_OwnerForm)
            ComboBoxOwnerForm.SelectedIndex = index
        End If
        ' An empty owner takes whatever the combo now shows, so with one form listed, a field with
        ' no owner gets that form's name.
        If m_formfield.m_OwnerForm = "" Then m_formfield.m_OwnerForm = ComboBoxOwnerForm.Text

        CheckBoxEnable.Checked = m_formfield.m_enabled

        CheckBoxValidRequired.Checked = m_formfield.m_required
        CheckBoxValidDigit.Checked = m_formfield.m_mustdigit
        CheckBoxValidAlpha.Checked = m_formfield.m_mustalpha
        CheckBoxValidMail.Checked = m_formfield.m_mustmail
        '
        Select Case m_formfield.m_type
            Case EFormType.TYPE_INPUTTEXT
                'La valeur du champ
                RadioText.Checked = True
                PanelTextField.Visible = True

                PanelTextField.Enabled = True

                TextBoxInputText.Text = m_formfield.m_Value
                TextBoxInputMultiLinesText.Text = m_formfield.m_Value
                'Les differentes options
                If m_formfield.m_password Then

                    RadioTextPassword.Checked = True
                    ' A negative size or length marks the value as unset, so the box keeps its
                    ' current text instead of showing -1.
                    If m_formfield.m_size > -1 Then TextBoxSize.Text = m_formfield.m_size
                    If m_formfield.m_maxlength > -1 Then TextBoxMax.Text = m_formfield.m_maxlength
                    ' The handler returns while m_blnInitDone is False, so the flag is forced True
                    ' around the call to get the password layout of the boxes and labels even
                    ' during the first fill, then restored.
                    blnWasInitDone = m_blnInitDone
                    m_blnInitDone = True
                    Call RadioTextPassword_CheckedChanged(Me, Nothing)
                    m_blnInitDone = blnWasInitDone

                ElseIf m_formfield.m_multilines Then
                    RadioTextMultiLines.Checked = True
                    If m_formfield.m_cols > -1 Then TextBoxCols.Text = m_formfield.m_cols
                    If m_formfield.m_rows > -1 Then TextBoxRows.Text = m_formfield.m_rows
                    ' Each wrap type has a fixed position in ComboTextWrap, 0 to 3;
                    ' ComboTextWrap_SelectedIndexChanged turns a position back into a type by
                    ' adding 1.
                    If m_formfield.m_wraptype = OBJFField.EWrapType.TYPE_DEFAULT Then
                        ComboTextWrap.SelectedIndex = 0
                    ElseIf m_formfield.m_wraptype = OBJFField.EWrapType.TYPE_OFF Then
                        ComboTextWrap.SelectedIndex = 1
                    ElseIf m_formfield.m_wraptype = OBJFField.EWrapType.TYPE_PHYSICAL Then
                        ComboTextWrap.SelectedIndex = 2
                    ElseIf m_formfield.m_wraptype = OBJFField.EWrapType.TYPE_VIRTUAL Then
                        ComboTextWrap.SelectedIndex = 3
                    End If
                    blnWasInitDone = m_blnInitDone
                    m_blnInitDone = True
                    Call RadioTextNLines_CheckedChanged(Me, Nothing)
                    m_blnInitDone = blnWasInitDone
                Else

                    RadioText1Line.Checked = True
                    If m_formfield.m_size > -1 Then TextBoxSize.Text = m_formfield.m_size
                    If m_formfield.m_maxlength > -1 Then TextBoxMax.Text = m_formfield.m_maxlength


                End If

            Case EFormType.TYPE_INPUTLISTBOX
                'La valeur du champ
                RadioList.Checked = True
                PanelListField.Visible = True

                PanelListField.Enabled = True

                CheckBoxListMultipleSelection.Checked = m_formfield.m_allowmultiselect
                'La taille de la liste
                'Par defaut pour un item de type liste on affiche 2
                If m_formfield.m_size < 0 Then m_formfield.m_size = 2
                ' The size is shown even when it was just set to the default, and that default is
                ' written into the field itself.
                TextBoxListSize.Text = m_formfield.m_size

                ' The list and drop-down kinds both fill from the same m_ListValue, so switching
                ' between them keeps the items and their selections. On a kind change this runs
                ' with m_blnInitDone True, which is turned off here so that ItemCheck does not
                ' store the list while it is only partly filled.
                blnWasInitDone = m_blnInitDone
                m_blnInitDone = False
                For index = 0 To m_formfield.m_ListValue.Length - 1
                    strValue = m_formfield.m_ListValue(index).m_value
                    If m_formfield.m_ListValue(index).m_associatevalue <> "" Then
                        ' The two spaces before "[" must stay in step with the "  [" that
                        ' GetValueAndAssValueFromString looks for, or reading the item back would
                        ' not split it.
                        strValue = strValue & "  [" & m_formfield.m_ListValue(index).m_associatevalue & "]"
                    End If
                    ' Items.Add returns the new item's index, which is then used to restore that
                    ' item's check.
                    indi = CheckedListBoxListBox.Items.Add(strValue)
                    If m_formfield.m_ListValue(index).m_selected Then
                        CheckedListBoxListBox.SetItemCheckState(indi, CheckState.Checked)
                    End If
                Next
                m_blnInitDone = blnWasInitDone

            ' Fills the drop-down list the same way as the list box, but there is no size box and
            ' no multiple-selection option for this kind.
            Case EFormType.TYPE_INPUTCOMBOBOX

                'La valeur du champ
                RadioCombo.Checked = True
                PanelComboField.Visible = True

                PanelComboField.Enabled = True

                blnWasInitDone = m_blnInitDone
                m_blnInitDone = False
                For index = 0 To m_formfield.m_ListValue.Length - 1
                    strValue = m_formfield.m_ListValue(index).m_value
                    If m_formfield.m_ListValue(index).m_associatevalue <> "" Then
                        strValue = strValue & "  [" & m_formfield.m_ListValue(index).m_associatevalue & "]"
                    End If
                    indi = CheckedListBoxCombo.Items.Add(strValue)
                    If m_formfield.m_ListValue(index).m_selected Then
                        CheckedListBoxCombo.SetItemCheckState(indi, CheckState.Checked)
                    End If
                Next
                m_blnInitDone = blnWasInitDone


            Case EFormType.TYPE_INPUTBUTTON
                'La valeur du champ
                RadioButton.Checked = True
                PanelButtonField.Visible = True


                PanelButtonField.Enabled = True

                TextBoxInputButton.Text = m_formfield.m_Value
                'quel bouton est choisi
                If m_formfield.m_buttonaction = FormFieldPropertyClass.EButtonAction.TYPE_SUBMIT Then
                    RadioBoxSubmit.Checked = True
                Else
                    RadioBoxReset.Checked = True
                End If

            Case EFormType.TYPE_INPUTCHECKBOX

                'La valeur du champ
                RadioCheck.Checked = True
                PanelCheckField.Visible = True

                PanelCheckField.Enabled = True
                TextBoxInputCheck.Text = m_formfield.m_Value
                CheckBoxCheck.Checked = m_formfield.m_checked
            Case EFormType.TYPE_INPUTRADIOBOX
                'La valeur du champ
                RadioRadio.Checked = True
                PanelRadioField.Visible = True

                PanelRadioField.Enabled = True

                TextBoxInputRadio.Text = m_formfield.m_Value
                CheckBoxRadio.Checked = m_formfield.m_checked
            Case EFormType.TYPE_INPUTHIDDEN
                'La valeur du champ

                RadioHidden.Checked = True
                PanelHiddenField.Visible = True

                PanelHiddenField.Enabled = True
                TextBoxHidden.Text = m_formfield.m_Value
        End Select

        ' Repainting resumes here for all four list controls, whichever kind was filled.
        CheckedListBoxListBox.EndUpdate()
        CheckedListBoxCombo.EndUpdate()
        ComboBoxVariable.EndUpdate()
        ComboBoxOwnerForm.EndUpdate()

    End Sub


    Private Sub UnCheckAllFieldsPanel()
        RadioText.Checked = False
        RadioRadio.Checked = False
        RadioCheck.Checked = False
        RadioList.Checked = False
        RadioCombo.Checked = False
        RadioHidden.Checked = False
    End Sub

    ''' <summary>
    ''' Hides the seven kind panels; every kind handler calls this before showing its own panel.
    ''' </summary>
    Private Sub HideAllFieldsPanel()
        PanelTextField.Visible = False
        PanelButtonField.Visible = False
        PanelRadioField.Visible = False
        PanelCheckField.Visible = False
        PanelListField.Visible = False
        PanelComboField.Visible = False
        PanelHiddenField.Visible = False

    End Sub
    ''' <summary>
    ''' CheckedChanged also fires when a radio button is unchecked, so this hides all panels in both
    ''' cases but changes the type only for the button that became checked. The undo step is pushed
    ''' before the type changes, and the tab is filled again for the new kind.
    ''' </summary>
    Private Sub RadioText_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioText.CheckedChanged
        If m_blnInitDone = False Then Return 'Gestion du timing
        HideAllFieldsPanel()
        If RadioText.Checked = True Then
            PanelTextField.Visible = True

            PanelTextField.Enabled = True

            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_type = EFormType.TYPE_INPUTTEXT
            Call FillFormFieldTab()
            Call m_formfield.RecalcFormField()
        End If

    End Sub

    ''' <summary>
    ''' Same steps as RadioText_CheckedChanged, for the radio button kind.
    ''' </summary>
    Private Sub RadioRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioRadio.CheckedChanged
        If m_blnInitDone = False Then Return 'Gestion du timing

        HideAllFieldsPanel()
        If RadioRadio.Checked = True Then
            PanelRadioField.Visible = True

            PanelRadioField.Enabled = True

            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_type = EFormType.TYPE_INPUTRADIOBOX
            Call FillFormFieldTab()
            Call m_formfield.RecalcFormField()

        End If

    End Sub

    ''' <summary>
    ''' Same steps as RadioText_CheckedChanged, for the push button kind.
    ''' </summary>
    Private Sub RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton.CheckedChanged
        If m_blnInitDone = False Then Return 'Gestion du timing
        HideAllFieldsPanel()
        If RadioButton.Checked = True Then
            PanelButtonField.Visible = True

            PanelButtonField.Enabled = True

            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_type = EFormType.TYPE_INPUTBUTTON
            Call FillFormFieldTab()
            Call m_formfield.RecalcFormField()
        End If


    End Sub

    ''' <summary>
    ''' Same steps as RadioText_CheckedChanged, for the check box kind.
    ''' </summary>
    Private Sub RadioCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioCheck.CheckedChanged
        If m_blnInitDone = False Then Return 'Gestion du timing
        HideAllFieldsPanel()
        If RadioCheck.Checked = True Then
            PanelCheckField.Visible = True

            PanelCheckField.Enabled = True

            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_type = EFormType.TYPE_INPUTCHECKBOX
            Call FillFormFieldTab()
            Call m_formfield.RecalcFormField()
        End If

    End Sub

    ''' <summary>
    ''' Same steps as RadioText_CheckedChanged, for the list kind.
    ''' </summary>
    Private Sub RadioList_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioList.CheckedChanged
        If m_blnInitDone = False Then Return 'Gestion du timing
        HideAllFieldsPanel()
        If RadioList.Checked = True Then
            PanelListField.Visible = True

            PanelListField.Enabled = True
            ' An empty size box shows "2" at once; FillFormFieldTab then shows the field's size,
            ' setting it to 2 if the stored size is negative.
            If TextBoxListSize.Text = "" Then TextBoxListSize.Text = "2"

            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_type = EFormType.TYPE_INPUTLISTBOX

            Call FillFormFieldTab()
            Call m_formfield.RecalcFormField()
        End If

    End Sub

    ''' <summary>
    ''' Same steps as RadioText_CheckedChanged, for the drop-down kind.
    ''' </summary>
    Private Sub RadioCombo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioCombo.CheckedChanged
        If m_blnInitDone = False Then Return 'Gestion du timing
        HideAllFieldsPanel()
        If RadioCombo.Checked = True Then
            PanelComboField.Visible = True

            PanelComboField.Enabled = True

            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_type = EFormType.TYPE_INPUTCOMBOBOX
            Call FillFormFieldTab()
            Call m_formfield.RecalcFormField()
        End If
    End Sub

    ''' <summary>
    ''' Same steps as RadioText_CheckedChanged, for the hidden kind.
    ''' </summary>
    Private Sub RadioHidden_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioHidden.CheckedChanged
        If m_blnInitDone = False Then Return 'Gestion du timing
        HideAllFieldsPanel()
        If RadioHidden.Checked = True Then
            PanelHiddenField.Visible = True

            PanelHiddenField.Enabled = True

            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_type = EFormType.TYPE_INPUTHIDDEN
            Call FillFormFieldTab()
            Call m_formfield.RecalcFormField()
        End If

    End Sub

    ''' <summary>
    ''' Shows the size, maximum and one-line text boxes and hides the columns, rows, wrap and
    ''' multi-line controls, then clears both the password and multi-line flags on the field.
    ''' </summary>
    Private Sub RadioText1Line_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioText1Line.CheckedChanged
        If m_blnInitDone = False Then Return
        If RadioText1Line.Checked = True Then
            TextBoxCols.Visible = False
            TextBoxRows.Visible = False
            TextBoxSize.Visible = True
            TextBoxMax.Visible = True
            TextBoxInputText.Visible = True
            TextBoxInputMultiLinesText.Visible = False
            ComboTextWrap.Visible = False

            LabelSize.Visible = True
            LabelMax.Visible = True
            LabelCols.Visible = False
            LabelRows.Visible = False
            LabelWrap.Visible = False

            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_password = False
            m_formfield.m_multilines = False
            Call m_formfield.RecalcFormField()


        End If


    End Sub

    ''' <summary>
    ''' Shows the columns, rows, wrap and multi-line text controls in place of size and maximum, and
    ''' stores a plain multi-line field by clearing the password flag.
    ''' </summary>
    Private Sub RadioTextNLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioTextMultiLines.CheckedChanged
        If m_blnInitDone = False Then Return
        If RadioTextMultiLines.Checked = True Then
            TextBoxCols.Visible = True
            TextBoxRows.Visible = True
            TextBoxSize.Visible = False
            TextBoxMax.Visible = False
            TextBoxInputText.Visible = False
            TextBoxInputMultiLinesText.Visible = True
            ComboTextWrap.Visible = True

            LabelSize.Visible = False
            LabelMax.Visible = False
            LabelCols.Visible = True
            LabelRows.Visible = True
            LabelWrap.Visible = True

            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_password = False
            m_formfield.m_multilines = True
            Call m_formfield.RecalcFormField()

        End If

    End Sub

    ''' <summary>
    ''' Uses the same layout as the one-line box, since a password is a single line, and sets only
    ''' the password flag on the field.
    ''' </summary>
    Private Sub RadioTextPassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioTextPassword.CheckedChanged
        If m_blnInitDone = False Then Return
        If RadioTextPassword.Checked = True Then
            TextBoxCols.Visible = False
            TextBoxRows.Visible = False
            TextBoxSize.Visible = True
            TextBoxMax.Visible = True
            TextBoxInputText.Visible = True
            TextBoxInputMultiLinesText.Visible = False
            ComboTextWrap.Visible = False

            LabelSize.Visible = True
            LabelMax.Visible = True
            LabelCols.Visible = False
            LabelRows.Visible = False
            LabelWrap.Visible = False

            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_password = True
            m_formfield.m_multilines = False
            Call m_formfield.RecalcFormField()

        End If
    End Sub

    ''' <summary>
    ''' An empty name leaves the field untouched; a name that IsObjectNameValid rejects shows the
    ''' error and sets e.Cancel, which keeps focus in the combo until the name is changed.
    ''' </summary>
    Private Sub ComboBoxVariable_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ComboBoxVariable.Validating
        Dim objtest As VBHelpers
        If m_blnInitDone = False Then Return
        If m_kernel Is Nothing Then Exit Sub

        If ComboBoxVariable.Text = "" Then Exit Sub
        objtest = New VBHelpers
        If Not objtest.IsObjectNameValid(m_kernel, ComboBoxVariable.Text) Then
            MsgBox(ResMan.GetString("RES_GENERAL_BAD_JAVASCRIPT_NAME"), MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, ResMan.GetString("RES_ERROR"))
            e.Cancel = True
        Else
            Call m_kernel.PushUndoModifyObject(m_objwrp, False)

            m_formfield.m_Variable = ComboBoxVariable.Text

        End If
    End Sub


    ''' <summary>
    ''' Columns must parse as an integer of at least 3. On a bad value, Cancel in the message box
    ''' undoes the last edit in the box, while OK sets e.Cancel and keeps focus there.
    ''' </summary>
    Private Sub TextBoxCols_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxCols.Validating
        If m_blnInitDone = False Then Return
        If TextBoxCols.Text = "" Then Exit Sub
        Dim Value As Integer
        Dim Result As Integer
        Dim ErrorMessage As String
        Dim Title As String

        On Error GoTo Catch_exception


        ' CInt rounds text such as "3.6" to 4; text that is not a number, or too large for an
        ' Integer, raises an error that On Error sends to Catch_exception.
        Value = CInt(TextBoxCols.Text)
        ' For example "2" is rejected here, while "3" is stored.
        If Value < 3 Then

            ErrorMessage = ResMan.GetString("RES_GENERAL_BAD_TEXT_COLSROWS")
            Title = ResMan.GetString("RES_ERROR")
            Result = MsgBox(ErrorMessage, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, Title)
            If Result = MsgBoxResult.Cancel Then
                TextBoxCols.Undo()
            Else
                e.Cancel = True
            End If
            Exit Sub
        End If


        Call m_kernel.PushUndoModifyObject(m_objwrp, False)


        If TextBoxCols.Text <> "" Then
            m_formfield.m_cols = Value
        Else
            m_formfield.m_cols = -1
        End If

        Call m_formfield.RecalcFormField()
        Exit Sub

' Reached when CInt fails; it shows the same message and offers the same undo or stay choice as a
' value below 3.
Catch_exception:
        ErrorMessage = ResMan.GetString("RES_GENERAL_BAD_TEXT_COLSROWS")
        Title = ResMan.GetString("RES_ERROR")
        Result = MsgBox(ErrorMessage, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, Title)
        If Result = MsgBoxResult.Cancel Then
            TextBoxCols.Undo()
        Else
            e.Cancel = True
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Same checks as TextBoxCols_Validating, with the minimum of 3 applied to the row count.
    ''' </summary>
    Private Sub TextBoxRows_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxRows.Validating
        If m_blnInitDone = False Then Return
        If TextBoxRows.Text = "" Then Exit Sub
        Dim Value As Integer
        Dim Result As Integer
        Dim ErrorMessage As String
        Dim Title As String

        On Error GoTo Catch_exception

        Value = CInt(TextBoxRows.Text)

        If Value < 3 Then

            ErrorMessage = ResMan.GetString("RES_GENERAL_BAD_TEXT_COLSROWS")
            Title = ResMan.GetString("RES_ERROR")
            Result = MsgBox(ErrorMessage, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, Title)
            If Result = MsgBoxResult.Cancel Then
                TextBoxRows.Undo()
            Else
                e.Cancel = True
            End If
            Exit Sub
        End If
        Call m_kernel.PushUndoModifyObject(m_objwrp, False)

        If TextBoxRows.Text <> "" Then
            m_formfield.m_rows = Value
        Else
            m_formfield.m_rows = -1
        End If
        Call m_formfield.RecalcFormField()
        Exit Sub

Catch_exception:
        ErrorMessage = ResMan.GetString("RES_GENERAL_BAD_TEXT_COLSROWS")
        Title = ResMan.GetString("RES_ERROR")
        Result = MsgBox(ErrorMessage, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, Title)
        If Result = MsgBoxResult.Cancel Then
            TextBoxRows.Undo()
        Else
            e.Cancel = True
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Same flow as TextBoxCols_Validating, but any value of 0 or above is accepted, and the size
    ''' message is used.
    ''' </summary>
    Private Sub TextBoxSize_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxSize.Validating
        If m_blnInitDone = False Then Return
        If TextBoxSize.Text = "" Then Exit Sub
        Dim Value As Integer
        Dim Result As Integer
        Dim ErrorMessage As String
        Dim Title As String

        On Error GoTo Catch_exception


        Value = CInt(TextBoxSize.Text)
        If Value < 0 Then

            ErrorMessage = ResMan.GetString("RES_GENERAL_BAD_TEXT_SIZEMAX")
            Title = ResMan.GetString("RES_ERROR")
            Result = MsgBox(ErrorMessage, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, Title)
            If Result = MsgBoxResult.Cancel Then
                TextBoxSize.Undo()
            Else
                e.Cancel = True
            End If
            Exit Sub
        End If


        Call m_kernel.PushUndoModifyObject(m_objwrp, False)

        If TextBoxSize.Text <> "" Then
            m_formfield.m_size = Value
        Else
            m_formfield.m_size = -1
        End If

        Call m_formfield.RecalcFormField()
        Exit Sub

Catch_exception:
        ErrorMessage = ResMan.GetString("RES_GENERAL_BAD_TEXT_SIZEMAX")
        Title = ResMan.GetString("RES_ERROR")
        Result = MsgBox(ErrorMessage, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, Title)
        If Result = MsgBoxResult.Cancel Then
            TextBoxSize.Undo()
        Else
            e.Cancel = True
        End If
        Exit Sub
    End Sub


    ''' <summary>
    ''' Same flow as TextBoxSize_Validating, storing the maximum length.
    ''' </summary>
    Private Sub TextBoxMax_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxMax.Validating
        If m_blnInitDone = False Then Return
        If TextBoxMax.Text = "" Then Exit Sub
        Dim Value As Integer
        Dim Result As Integer
        Dim ErrorMessage As String
        Dim Title As String

        On Error GoTo Catch_exception

        Value = CInt(TextBoxMax.Text)

        If Value < 0 Then

            ErrorMessage = ResMan.GetString("RES_GENERAL_BAD_TEXT_SIZEMAX")
            Title = ResMan.GetString("RES_ERROR")
            Result = MsgBox(ErrorMessage, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, Title)
            If Result = MsgBoxResult.Cancel Then
                TextBoxMax.Undo()
            Else
                e.Cancel = True
            End If
            Exit Sub
        End If
        Call m_kernel.PushUndoModifyObject(m_objwrp, False)

        If TextBoxMax.Text <> "" Then
            m_formfield.m_maxlength = Value
        Else
            m_formfield.m_maxlength = -1
        End If

        Call m_formfield.RecalcFormField()
        Exit Sub
Catch_exception:
        ErrorMessage = ResMan.GetString("RES_GENERAL_BAD_TEXT_SIZEMAX")
        Title = ResMan.GetString("RES_ERROR")
        Result = MsgBox(ErrorMessage, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, Title)
        If Result = MsgBoxResult.Cancel Then
            TextBoxMax.Undo()
        Else
            e.Cancel = True
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Same flow as TextBoxSize_Validating, storing the list height in the same m_size member that
    ''' the one-line box uses.
    ''' </summary>
    Private Sub TextBoxListSize_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxListSize.Validating
        If m_blnInitDone = False Then Return
        If TextBoxListSize.Text = "" Then Exit Sub
        Dim Value As Integer
        Dim Result As Integer
        Dim ErrorMessage As String
        Dim Title As String

        On Error GoTo Catch_exception

        Value = CInt(TextBoxListSize.Text)
        If Value < 0 Then

            ErrorMessage = ResMan.GetString("RES_GENERAL_BAD_TEXT_SIZEMAX")
            Title = ResMan.GetString("RES_ERROR")
            Result = MsgBox(ErrorMessage, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, Title)
            If Result = MsgBoxResult.Cancel Then
                TextBoxListSize.Undo()
            Else
                e.Cancel = True
            End If
            Exit Sub
        End If


        Call m_kernel.PushUndoModifyObject(m_objwrp, False)

        If TextBoxListSize.Text <> "" Then
            m_formfield.m_size = Value
        Else
            '  Keep the default value 2 in this case
            m_formfield.m_size = 2
        End If

        Call m_formfield.RecalcFormField()
        Exit Sub
Catch_exception:
        ErrorMessage = ResMan.GetString("RES_GENERAL_BAD_TEXT_SIZEMAX")
        Title = ResMan.GetString("RES_ERROR")
        Result = MsgBox(ErrorMessage, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, Title)
        If Result = MsgBoxResult.Cancel Then
            TextBoxListSize.Undo()
        Else
            e.Cancel = True
        End If
        Exit Sub
    End Sub


    ''' <summary>
    ''' Rebuilds the whole m_ListValue from the list box, which is the record of the items. Each
    ''' entry is parsed back into value and associate. During ItemCheck, changed holds the new
    ''' check of an item whose state the list box still shows as the old one.
    ''' </summary>
    Private Sub UpdateListBoxListValuesInElement(Optional ByVal changed As ItemCheckEventArgs = Nothing)

        Dim tmp() As CValue
        Dim index As Integer
        Dim strItem As Object
        Dim value As String
        Dim associate As String
        Dim state As CheckState

        Call m_kernel.PushUndoModifyObject(m_objwrp, False)


        ' With no items this is ReDim tmp(-1), a zero-length array, so the field gets an empty
        ' list rather than Nothing.
        ReDim tmp(CheckedListBoxListBox.Items.Count - 1)

        For index = 0 To CheckedListBoxListBox.Items.Count - 1
            strItem = CheckedListBoxListBox.Items(index)
            Call GetValueAndAssValueFromString(strItem, value, associate)
            tmp(index) = New CValue
            tmp(index).m_value = value
            tmp(index).m_associatevalue = associate
            state = CheckedListBoxListBox.GetItemCheckState(index)
            ' Only the item named by the event takes its check from changed.NewValue; every other
            ' item uses the check the list box shows now.
            If changed IsNot Nothing AndAlso changed.Index = index Then state = changed.NewValue
            If state = CheckState.Checked Then
                tmp(index).m_selected = True
            Else
                tmp(index).m_selected = False
            End If
        Next

        ' The whole array is replaced, so the field's order and checks always match the list box
        ' after this call.
        m_formfield.m_ListValue = tmp

        Call m_formfield.RecalcFormField()

    End Sub

    ''' <summary>
    ''' Same rebuild as UpdateListBoxListValuesInElement, read from the drop-down's checked list
    ''' box; both write the same m_ListValue.
    ''' </summary>
    Private Sub UpdateListBoxComboValuesInElement(Optional ByVal changed As ItemCheckEventArgs = Nothing)

        Dim tmp() As CValue
        Dim index As Integer
        Dim strItem As Object
        Dim value As String
        Dim associate As String
        Dim state As CheckState

        Call m_kernel.PushUndoModifyObject(m_objwrp, False)


        ReDim tmp(CheckedListBoxCombo.Items.Count - 1)

        For index = 0 To CheckedListBoxCombo.Items.Count - 1

            strItem = CheckedListBoxCombo.Items(index)
            Call GetValueAndAssValueFromString(strItem, value, associate)
            tmp(index) = New CValue
            tmp(index).m_value = value
            tmp(index).m_associatevalue = associate
            state = CheckedListBoxCombo.GetItemCheckState(index)
            If changed IsNot Nothing AndAlso changed.Index = index Then state = changed.NewValue
            If state = CheckState.Checked Then
                tmp(index).m_selected = True
            Else
                tmp(index).m_selected = False
            End If
        Next

        m_formfield.m_ListValue = tmp

        Call m_formfield.RecalcFormField()

    End Sub

    ''' <summary>
    ''' Asks for a value and an optional associate, and adds an item only when the dialog ends with
    ''' OK and a non-empty value; cancelling adds nothing.
    ''' </summary>
    Private Sub ButAddItemListbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAddItemListbox.Click
        Dim itemdlg As FormItem
        Dim frm As System.Windows.Forms.Form

        itemdlg = New FormItem(m_kernel)
        ' The first open form of the application becomes the owner of the modal dialog.
        frm = System.Windows.Forms.Application.OpenForms.Item(0)
        itemdlg.ShowDialog(frm)
        If itemdlg.DialogResult = Windows.Forms.DialogResult.OK And itemdlg.TextValue.Text <> "" Then
            Dim txtitem As String
            txtitem = itemdlg.TextValue.Text
            ' Builds the item text in the same "value  [associate]" layout that FillFormFieldTab
            ' writes and GetValueAndAssValueFromString reads back.
            If itemdlg.TextAssValue.Text <> "" Then txtitem = txtitem & "  [" & itemdlg.TextAssValue.Text & "]"
            CheckedListBoxListBox.Items.Add(txtitem)
            Call UpdateListBoxListValuesInElement()
        End If
        itemdlg.Dispose()
        itemdlg = Nothing
    End Sub

    Private Sub ButAddItemCombo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAddItemCombobox.Click
        Dim itemdlg As FormItem
        Dim frm As System.Windows.Forms.Form

        itemdlg = New FormItem(m_kernel)
        frm = System.Windows.Forms.Application.OpenForms.Item(0)
        itemdlg.ShowDialog(frm)
        If itemdlg.DialogResult = Windows.Forms.DialogResult.OK And itemdlg.TextValue.Text <> "" Then
            Dim txtitem As String
            txtitem = itemdlg.TextValue.Text
            If itemdlg.TextAssValue.Text <> "" Then txtitem = txtitem & "  [" & itemdlg.TextAssValue.Text & "]"
            CheckedListBoxCombo.Items.Add(txtitem)
            Call UpdateListBoxComboValuesInElement()
        End If
        itemdlg.Dispose()
        itemdlg = Nothing


    End Sub

    ''' <summary>
    ''' Removes the selected item, selects a neighbour, and stores the shortened list in the field.
    ''' </summary>
    Private Sub ButDelItemListbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDelItemListbox.Click
        Dim index As Integer
        Dim count As Integer

        If CheckedListBoxListBox.SelectedIndex = -1 Then Exit Sub

        index = CheckedListBoxListBox.SelectedIndex

        CheckedListBoxListBox.Items.RemoveAt(index)
        count = CheckedListBoxListBox.Items.Count
        ' The item that moved into the removed slot is selected; removing the last of three items
        ' (index 2) leaves two items and selects index 1, and removing the only item leaves
        ' nothing selected.
        If count > index Then
            CheckedListBoxListBox.SelectedIndex = index
        ElseIf count > 0 Then
            CheckedListBoxListBox.SelectedIndex = count - 1
        End If

        UpdateListBoxListValuesInElement()

    End Sub

    Private Sub ButDelItemCombo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDelItemCombobox.Click
        Dim index As Integer
        Dim count As Integer

        If CheckedListBoxCombo.SelectedIndex = -1 Then Exit Sub

        index = CheckedListBoxCombo.SelectedIndex

        CheckedListBoxCombo.Items.RemoveAt(index)
        count = CheckedListBoxCombo.Items.Count
        If count > index Then
            CheckedListBoxCombo.SelectedIndex = index
        ElseIf count > 0 Then
            CheckedListBoxCombo.SelectedIndex = count - 1
        End If

        UpdateListBoxComboValuesInElement()

    End Sub

    ''' <summary>
    ''' Splits the selected item into value and associate to prefill the dialog, then writes the
    ''' edited text back at the same index.
    ''' </summary>
    Private Sub ButModItemListbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButModItemListbox.Click
        If CheckedListBoxListBox.SelectedIndex = -1 Then Exit Sub
        Dim value As String
        Dim Associate As String
        Call GetValueAndAssValueFromString(CheckedListBoxListBox.Items.Item(CheckedListBoxListBox.SelectedIndex), value, Associate)
        Dim itemdlg As FormItem
        Dim frm As System.Windows.Forms.Form


        itemdlg = New FormItem(m_kernel)
        itemdlg.TextValue.Text = value
        itemdlg.TextAssValue.Text = Associate

        frm = System.Windows.Forms.Application.OpenForms.Item(0)
        itemdlg.ShowDialog(frm)

        If itemdlg.DialogResult = Windows.Forms.DialogResult.OK And itemdlg.TextValue.Text <> "" Then
            Dim txtitem As String
            txtitem = itemdlg.TextValue.Text
            If itemdlg.TextAssValue.Text <> "" Then txtitem = txtitem & "  [" & itemdlg.TextAssValue.Text & "]"
            ' Only the selected item's text is replaced; its position in the list does not change.
            CheckedListBoxListBox.Items.Item(CheckedListBoxListBox.SelectedIndex) = txtitem

            Call UpdateListBoxListValuesInElement()
        End If
        itemdlg.Dispose()
        itemdlg = Nothing

    End Sub

    Private Sub ButModItemCombo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButModItemCombobox.Click
        If CheckedListBoxCombo.SelectedIndex = -1 Then Exit Sub
        Dim value As String
        Dim Associate As String
        Call GetValueAndAssValueFromString(CheckedListBoxCombo.Items.Item(CheckedListBoxCombo.SelectedIndex), value, Associate)
        Dim itemdlg As FormItem
        Dim frm As System.Windows.Forms.Form

        itemdlg = New FormItem(m_kernel)
        itemdlg.TextValue.Text = value
        itemdlg.TextAssValue.Text = Associate


        frm = System.Windows.Forms.Application.OpenForms.Item(0)
        itemdlg.ShowDialog(frm)

        If itemdlg.DialogResult = Windows.Forms.DialogResult.OK And itemdlg.TextValue.Text <> "" Then
            Dim txtitem As String
            txtitem = itemdlg.TextValue.Text
            If itemdlg.TextAssValue.Text <> "" Then txtitem = txtitem & "  [" & itemdlg.TextAssValue.Text & "]"
            CheckedListBoxCombo.Items.Item(CheckedListBoxCombo.SelectedIndex) = txtitem

            Call UpdateListBoxComboValuesInElement()
        End If
        itemdlg.Dispose()
        itemdlg = Nothing



    End Sub

    ''' <summary>
    ''' Each SetItemCheckState to Unchecked raises ItemCheck, so once Init has run, every item
    ''' cleared here is also stored in the field one by one.
    ''' </summary>
    Private Sub UnCheckAllForListBox()
        Dim index As Integer

        For index = 0 To CheckedListBoxListBox.Items.Count - 1
            If CheckedListBoxListBox.GetItemCheckState(index) = CheckState.Checked Then
                CheckedListBoxListBox.SetItemCheckState(index, CheckState.Unchecked)
            End If
        Next

    End Sub

    Private Sub UnCheckAllForCombo()
        Dim index As Integer

        For index = 0 To CheckedListBoxCombo.Items.Count - 1
            If CheckedListBoxCombo.GetItemCheckState(index) = CheckState.Checked Then
                CheckedListBoxCombo.SetItemCheckState(index, CheckState.Unchecked)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Applies only when multiple selection is off: if more than one item is checked, all are
    ''' cleared and only the selected item is checked again, then the list is stored.
    ''' </summary>
    Private Sub ValidCheckForListBox()

        If Not CheckBoxListMultipleSelection.Checked Then
            If CheckedListBoxListBox.CheckedItems.Count > 1 Then
                Call UnCheckAllForListBox()
                CheckedListBoxListBox.SetItemCheckState(CheckedListBoxListBox.SelectedIndex, CheckState.Checked)
                Call UpdateListBoxListValuesInElement()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The drop-down allows one checked item at all times, so there is no multiple-selection test
    ''' here.
    ''' </summary>
    Private Sub ValidCheckForComboBox()

        If CheckedListBoxCombo.CheckedItems.Count > 1 Then
            Call UnCheckAllForCombo()
            CheckedListBoxCombo.SetItemCheckState(CheckedListBoxCombo.SelectedIndex, CheckState.Checked)
            Call UpdateListBoxComboValuesInElement()
        End If

    End Sub


    ''' <summary>
    ''' Changing the selection enforces the one-check rule of the list box.
    ''' </summary>
    Private Sub CheckedListBoxListBox_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBoxListBox.SelectedValueChanged
        Call ValidCheckForListBox()

    End Sub

    Private Sub CheckedListBoxCombo_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBoxCombo.SelectedValueChanged
        Call ValidCheckForComboBox()

    End Sub

    ''' <summary>
    ''' A double click also checks the rule, since toggling a check by clicking can happen without a
    ''' change of selection.
    ''' </summary>
    Private Sub CheckedListBoxListBox_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBoxListBox.DoubleClick
        Call ValidCheckForListBox()

    End Sub

    Private Sub CheckedListBoxCombo_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBoxCombo.DoubleClick
        Call ValidCheckForComboBox()

    End Sub

    ' A check is stored as it changes: ItemCheck comes before the new state, and .NET raises no
    ' SelectedValueChanged for a click on the item already selected. Where one check is allowed, a
    ' new check first clears the others, so the item just checked is the one that stays.
    Private Sub CheckedListBoxListBox_ItemCheck(ByVal sender As System.Object, ByVal e As ItemCheckEventArgs) Handles CheckedListBoxListBox.ItemCheck
        If m_blnInitDone = False Then Return
        ' The clearing runs before the store; each uncheck it makes raises ItemCheck again with
        ' NewValue Unchecked, which skips the clearing and only stores the list.
        If Not CheckBoxListMultipleSelection.Checked And e.NewValue = CheckState.Checked Then Call UnCheckAllForListBox()
        Call UpdateListBoxListValuesInElement(e)

    End Sub

    Private Sub CheckedListBoxCombo_ItemCheck(ByVal sender As System.Object, ByVal e As ItemCheckEventArgs) Handles CheckedListBoxCombo.ItemCheck
        If m_blnInitDone = False Then Return
        ' Any new check in the drop-down list clears all others first, whatever the
        ' multiple-selection box shows.
        If e.NewValue = CheckState.Checked Then Call UnCheckAllForCombo()
        Call UpdateListBoxComboValuesInElement(e)

    End Sub


    Private Sub CheckBoxListMultipleSelection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxListMultipleSelection.CheckedChanged
        If m_blnInitDone = False Then Return
        ' Turning multiple selection off clears every check in the list box, and ItemCheck stores
        ' each one in the field.
        If Not CheckBoxListMultipleSelection.Checked Then
            Call UnCheckAllForListBox()

        End If
        Call m_kernel.PushUndoModifyObject(m_objwrp, False)

        m_formfield.m_allowmultiselect = CheckBoxListMultipleSelection.Checked
        Call m_formfield.RecalcFormField()
    End Sub


    ''' <summary>
    ''' Moves the selected item one place up, keeping its check, and then stores the new order.
    ''' </summary>
    Private Sub ButListBoxUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButListBoxUp.Click
        If CheckedListBoxListBox.SelectedIndex = -1 Then Exit Sub

        Dim count As Integer
        Dim i As Integer
        Dim itemsource As Object
        Dim itemselectstate As CheckState

        count = CheckedListBoxListBox.Items.Count

        ' The loop starts at 1 because the top item cannot move up; with items A, B, C and B
        ' selected, B moves to index 0 and the list becomes B, A, C.
        For i = 1 To count - 1
            If CheckedListBoxListBox.GetSelected(i) = True Then
                itemsource = CheckedListBoxListBox.Items.Item(i)
                ' The check state is read before RemoveAt because the removed item loses it, and
                ' it is set again after Insert at the new index.
                itemselectstate = CheckedListBoxListBox.GetItemCheckState(i)
                CheckedListBoxListBox.Items.RemoveAt(i)
                CheckedListBoxListBox.Items.Insert(i - 1, itemsource)
                CheckedListBoxListBox.SetSelected(i - 1, True)
                CheckedListBoxListBox.SetItemCheckState(i - 1, itemselectstate)
            End If


        Next i


        Call UpdateListBoxListValuesInElement()

    End Sub

    Private Sub ButListBoxDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButListBoxDown.Click
        If CheckedListBoxListBox.SelectedIndex = -1 Then Exit Sub

        Dim count As Integer
        Dim i As Integer
        Dim itemsource As Object
        Dim itemselectstate As CheckState

        count = CheckedListBoxListBox.Items.Count

        ' The loop starts at count - 2 because the bottom item cannot move down; with A, B, C and
        ' B selected, the list becomes A, C, B.
        For i = count - 2 To 0 Step -1
            If CheckedListBoxListBox.GetSelected(i) = True Then
                itemsource = CheckedListBoxListBox.Items.Item(i)
                itemselectstate = CheckedListBoxListBox.GetItemCheckState(i)
                CheckedListBoxListBox.Items.RemoveAt(i)
                CheckedListBoxListBox.Items.Insert(i + 1, itemsource)
                CheckedListBoxListBox.SetSelected(i + 1, True)
                CheckedListBoxListBox.SetItemCheckState(i + 1, itemselectstate)
            End If


        Next i


        Call UpdateListBoxListValuesInElement()
    End Sub

    ''' <summary>
    ''' Same move as ButListBoxUp_Click, for the drop-down's list.
    ''' </summary>
    Private Sub ButComboBoxUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButComboBoxUp.Click
        If CheckedListBoxCombo.SelectedIndex = -1 Then Exit Sub

        Dim count As Integer
        Dim i As Integer
        Dim itemsource As Object
        Dim itemselectstate As CheckState

        count = CheckedListBoxCombo.Items.Count

        For i = 1 To count - 1
            If CheckedListBoxCombo.GetSelected(i) = True Then
                itemsource = CheckedListBoxCombo.Items.Item(i)
                itemselectstate = CheckedListBoxCombo.GetItemCheckState(i)
                CheckedListBoxCombo.Items.RemoveAt(i)
                CheckedListBoxCombo.Items.Insert(i - 1, itemsource)
                CheckedListBoxCombo.SetSelected(i - 1, True)
                CheckedListBoxCombo.SetItemCheckState(i - 1, itemselectstate)
                ' The loop stops after the first move, so one item moves at most one place per
                ' click.
                Exit For
            End If


        Next i


        Call UpdateListBoxComboValuesInElement()

    End Sub

    ''' <summary>
    ''' Same move as ButListBoxDown_Click, for the drop-down's list, stopping after the first move.
    ''' </summary>
    Private Sub ButComboBoxDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButComboBoxDown.Click
        If CheckedListBoxCombo.SelectedIndex = -1 Then Exit Sub

        Dim count As Integer
        Dim i As Integer
        Dim itemsource As Object
        Dim itemselectstate As CheckState

        count = CheckedListBoxCombo.Items.Count

        For i = count - 2 To 0 Step -1
            If CheckedListBoxCombo.GetSelected(i) = True Then
                itemsource = CheckedListBoxCombo.Items.Item(i)
                itemselectstate = CheckedListBoxCombo.GetItemCheckState(i)
                CheckedListBoxCombo.Items.RemoveAt(i)
                CheckedListBoxCombo.Items.Insert(i + 1, itemsource)
                CheckedListBoxCombo.SetSelected(i + 1, True)
                CheckedListBoxCombo.SetItemCheckState(i + 1, itemselectstate)
                Exit For
            End If


        Next i

        Call UpdateListBoxComboValuesInElement()


    End Sub

    ''' <summary>
    ''' Stores the enabled flag with an undo step; no recalculation follows.
    ''' </summary>
    Private Sub CheckBoxEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxEnable.CheckedChanged
        If m_blnInitDone = False Then Return

        Call m_kernel.PushUndoModifyObject(m_objwrp, False)
        m_formfield.m_enabled = CheckBoxEnable.Checked
    End Sub

    ''' <summary>
    ''' Stores the text of the chosen form as the owner, so the field keeps the form's name, not its
    ''' index.
    ''' </summary>
    Private Sub ComboBoxOwnerForm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxOwnerForm.SelectedIndexChanged
        If m_blnInitDone = False Then Return
        Call m_kernel.PushUndoModifyObject(m_objwrp, False)
        m_formfield.m_OwnerForm = ComboBoxOwnerForm.Text
    End Sub

    ''' <summary>
    ''' Besides storing the checked state, this asks the kernel to reflect the change for the
    ''' object, named by the wrapper's objectname.
    ''' </summary>
    Private Sub CheckBoxCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCheck.CheckedChanged
        If m_blnInitDone = False Then Return

        Call m_kernel.PushUndoModifyObject(m_objwrp, False)
        m_formfield.m_checked = CheckBoxCheck.Checked
        Call m_kernel.ReflectPropertyChange(m_objwrp.objectname)

    End Sub

    ''' <summary>
    ''' Enter commits the text at once by calling the LostFocus handler directly, without leaving
    ''' the box.
    ''' </summary>
    Private Sub TextBoxInputRadio_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxInputRadio.KeyUp

        If e.KeyCode = Keys.Enter Then
            TextBoxInputRadio_LostFocus(Nothing, Nothing)
        End If

        If e.KeyCode = Keys.Escape Then
            m_formfield.m_Value = TextBoxInputRadio.Text
            TextBoxInputRadio.SelectionStart = TextBoxInputRadio.Text.Length
        End If

    End Sub

    ''' <summary>
    ''' Text equal to the stored value returns before the undo push, so moving focus without an edit
    ''' adds no undo step. Any exception inside the Try is dropped.
    ''' </summary>
    Private Sub TextBoxInputRadio_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxInputRadio.LostFocus
        Try

            If m_formfield.m_Value = TextBoxInputRadio.Text Then Exit Sub

            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_Value = TextBoxInputRadio.Text

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Same as CheckBoxCheck_CheckedChanged, for the radio button kind.
    ''' </summary>
    Private Sub CheckBoxRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRadio.CheckedChanged
        If m_blnInitDone = False Then Return

        Call m_kernel.PushUndoModifyObject(m_objwrp, False)
        m_formfield.m_checked = CheckBoxRadio.Checked
        Call m_kernel.ReflectPropertyChange(m_objwrp.objectname)
    End Sub


    Private Sub TextBoxHidden_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxHidden.KeyUp
        If e.KeyCode = Keys.Enter Then
            TextBoxHidden_LostFocus(Nothing, Nothing)
        End If

        If e.KeyCode = Keys.Escape Then
            m_formfield.m_Value = TextBoxHidden.Text
            TextBoxHidden.SelectionStart = TextBoxHidden.Text.Length
        End If
    End Sub

    ''' <summary>
    ''' Stores the hidden value when it differs from the field's value, then recalculates the field.
    ''' </summary>
    Private Sub TextBoxHidden_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxHidden.LostFocus
        Try

            If m_formfield.m_Value = TextBoxHidden.Text Then Exit Sub

            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_Value = TextBoxHidden.Text
            Call m_formfield.RecalcFormField()

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Enter commits the button caption through the LostFocus handler.
    ''' </summary>
    Private Sub TextBoxInputButton_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxInputButton.KeyUp
        If e.KeyCode = Keys.Enter Then
            TextBoxInputButton_LostFocus(Nothing, Nothing)
        End If

        If e.KeyCode = Keys.Escape Then
            m_formfield.m_Value = TextBoxInputButton.Text
            TextBoxInputButton.SelectionStart = TextBoxInputButton.Text.Length
        End If
    End Sub

    Private Sub TextBoxInputButton_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxInputButton.LostFocus
        Try

            If m_formfield.m_Value = TextBoxInputButton.Text Then Exit Sub

            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_Value = TextBoxInputButton.Text
            Call m_formfield.RecalcFormField()
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Handles only the change to checked, so the pair of action radios stores one value per
    ''' switch.
    ''' </summary>
    Private Sub RadioBoxSubmit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioBoxSubmit.CheckedChanged
        If m_blnInitDone = False Then Return
        If RadioBoxSubmit.Checked = True Then
            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_buttonaction = FormFieldPropertyClass.EButtonAction.TYPE_SUBMIT
        End If

    End Sub

    ''' <summary>
    ''' Mirror of RadioBoxSubmit_CheckedChanged for the reset action.
    ''' </summary>
    Private Sub RadioBoxReset_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioBoxReset.CheckedChanged
        If m_blnInitDone = False Then Return
        If RadioBoxReset.Checked = True Then
            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_buttonaction = FormFieldPropertyClass.EButtonAction.TYPE_RESET
        End If

    End Sub

    ''' <summary>
    ''' Enter commits the one-line text through the LostFocus handler.
    ''' </summary>
    Private Sub TextBoxInputText_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxInputText.KeyUp
        If e.KeyCode = Keys.Enter Then
            TextBoxInputText_LostFocus(Nothing, Nothing)
        End If

        If e.KeyCode = Keys.Escape Then
            m_formfield.m_Value = TextBoxInputText.Text
            TextBoxInputText.SelectionStart = TextBoxInputText.Text.Length
        End If
    End Sub

    Private Sub TextBoxInputText_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxInputText.LostFocus
        Try

            If m_formfield.m_Value = TextBoxInputText.Text Then Exit Sub

            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_Value = TextBoxInputText.Text
            Call m_formfield.RecalcFormField()

        Catch
        End Try
    End Sub


    ''' <summary>
    ''' The stored wrap type is the position plus 1, so position 2 becomes enum value 3; this
    ''' matches the positions FillFormFieldTab gives each type only if the enum follows the same
    ''' order.
    ''' </summary>
    Private Sub ComboTextWrap_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboTextWrap.SelectedIndexChanged
        If m_blnInitDone = False Then Return
        Call m_kernel.PushUndoModifyObject(m_objwrp, False)
        m_formfield.m_wraptype = CType(ComboTextWrap.SelectedIndex + 1, OBJFField.EWrapType)
    End Sub

    ''' <summary>
    ''' Each validation box stores its own flag with an undo step; none of them calls
    ''' RecalcFormField.
    ''' </summary>
    Private Sub CheckBoxValidRequired_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxValidRequired.CheckedChanged
        If m_blnInitDone = False Then Return
        Call m_kernel.PushUndoModifyObject(m_objwrp, False)
        m_formfield.m_required = CheckBoxValidRequired.Checked
    End Sub

    Private Sub CheckBoxValidDigit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxValidDigit.CheckedChanged
        If m_blnInitDone = False Then Return
        Call m_kernel.PushUndoModifyObject(m_objwrp, False)
        m_formfield.m_mustdigit = CheckBoxValidDigit.Checked
    End Sub

    Private Sub CheckBoxValidAlpha_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxValidAlpha.CheckedChanged
        If m_blnInitDone = False Then Return
        Call m_kernel.PushUndoModifyObject(m_objwrp, False)
        m_formfield.m_mustalpha = CheckBoxValidAlpha.Checked
    End Sub

    Private Sub CheckBoxValidMail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxValidMail.CheckedChanged
        If m_blnInitDone = False Then Return
        Call m_kernel.PushUndoModifyObject(m_objwrp, False)
        m_formfield.m_mustmail = CheckBoxValidMail.Checked
    End Sub

    ''' <summary>
    ''' Enter in the multi-line box also commits the text through the LostFocus handler.
    ''' </summary>
    Private Sub TextBoxInputMultiLinesText_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxInputMultiLinesText.KeyUp
        If e.KeyCode = Keys.Enter Then
            TextBoxInputMultiLinesText_LostFocus(Nothing, Nothing)
        End If

        If e.KeyCode = Keys.Escape Then
            m_formfield.m_Value = TextBoxInputMultiLinesText.Text
            TextBoxInputMultiLinesText.SelectionStart = TextBoxInputMultiLinesText.Text.Length
        End If
    End Sub

    ''' <summary>
    ''' Stores the multi-line text when it differs from the field's value and recalculates the
    ''' field; one-line and multi-line boxes both write m_Value.
    ''' </summary>
    Private Sub TextBoxInputMultiLinesText_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxInputMultiLinesText.LostFocus
        Try

            If m_formfield.m_Value = TextBoxInputMultiLinesText.Text Then Exit Sub

            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_Value = TextBoxInputMultiLinesText.Text
            Call m_formfield.RecalcFormField()

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' As in the multi-line box, Enter runs the LostFocus handler and Escape writes the box's own
    ''' text into m_Value.
    ''' </summary>
    Private Sub TextBoxInputCheck_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxInputCheck.KeyUp
        If e.KeyCode = Keys.Enter Then
            TextBoxInputCheck_LostFocus(Nothing, Nothing)
        End If

        If e.KeyCode = Keys.Escape Then
            m_formfield.m_Value = TextBoxInputCheck.Text
            TextBoxInputCheck.SelectionStart = TextBoxInputCheck.Text.Length
        End If
    End Sub

    ''' <summary>
    ''' Stores the check box value when it differs from the field's value, with an undo step; any
    ''' exception inside the Try is dropped.
    ''' </summary>
    Private Sub TextBoxInputCheck_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxInputCheck.LostFocus
        Try

            If m_formfield.m_Value = TextBoxInputCheck.Text Then Exit Sub
            Call m_kernel.PushUndoModifyObject(m_objwrp, False)
            m_formfield.m_Value = TextBoxInputCheck.Text

        Catch
        End Try

    End Sub


End Class
