Partial Class TabFormField
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents LmShadowLine6 As LMUtilRes9.LMShadowLine
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents PanelTextField As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PanelComboField As System.Windows.Forms.Panel
    Friend WithEvents PanelRadioField As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxRadio As System.Windows.Forms.CheckBox
    Friend WithEvents PanelListField As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PanelCheckField As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxCheck As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxInputText As System.Windows.Forms.TextBox
    Friend WithEvents RadioText1Line As System.Windows.Forms.RadioButton
    Friend WithEvents RadioTextPassword As System.Windows.Forms.RadioButton
    Friend WithEvents LabelCols As System.Windows.Forms.Label
    Friend WithEvents LabelRows As System.Windows.Forms.Label
    Friend WithEvents LabelSize As System.Windows.Forms.Label
    Friend WithEvents LabelMax As System.Windows.Forms.Label
    Friend WithEvents RadioTextMultiLines As System.Windows.Forms.RadioButton
    Friend WithEvents ComboTextWrap As System.Windows.Forms.ComboBox
    Friend WithEvents LabelWrap As System.Windows.Forms.Label
    Friend WithEvents TextBoxMax As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSize As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxRows As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxCols As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxInputMultiLinesText As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBoxInputCheck As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxInputRadio As System.Windows.Forms.TextBox
    Friend WithEvents ButModItemListbox As System.Windows.Forms.Button
    Friend WithEvents ButDelItemListbox As System.Windows.Forms.Button
    Friend WithEvents ButAddItemListbox As System.Windows.Forms.Button
    Friend WithEvents CheckedListBoxListBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckBoxListMultipleSelection As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBoxListSize As System.Windows.Forms.TextBox
    Friend WithEvents CheckedListBoxCombo As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ButModItemCombobox As System.Windows.Forms.Button
    Friend WithEvents ButDelItemCombobox As System.Windows.Forms.Button
    Friend WithEvents ButAddItemCombobox As System.Windows.Forms.Button
    Friend WithEvents ButListBoxDown As System.Windows.Forms.Button
    Friend WithEvents ButListBoxUp As System.Windows.Forms.Button
    Friend WithEvents ButComboBoxDown As System.Windows.Forms.Button
    Friend WithEvents ButComboBoxUp As System.Windows.Forms.Button
    Friend WithEvents ImageUtilList As System.Windows.Forms.ImageList
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxEnable As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxVariable As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxOwnerForm As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RadioCombo As System.Windows.Forms.RadioButton
    Friend WithEvents RadioCheck As System.Windows.Forms.RadioButton
    Friend WithEvents RadioHidden As System.Windows.Forms.RadioButton
    Friend WithEvents RadioText As System.Windows.Forms.RadioButton
    Friend WithEvents RadioList As System.Windows.Forms.RadioButton
    Friend WithEvents RadioRadio As System.Windows.Forms.RadioButton
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LmShadowLine1 As LMUtilRes9.LMShadowLine
    Friend WithEvents TextBoxHidden As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PanelHiddenField As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxValidDigit As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxValidRequired As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxValidAlpha As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxValidMail As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PanelButtonField As System.Windows.Forms.Panel
    Friend WithEvents RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBoxSubmit As System.Windows.Forms.RadioButton
    Friend WithEvents RadioBoxReset As System.Windows.Forms.RadioButton
    Friend WithEvents TextBoxInputButton As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TabFormField))
        Me.RadioButton = New System.Windows.Forms.RadioButton
        Me.Label13 = New System.Windows.Forms.Label
        Me.LmShadowLine1 = New LMUtilRes9.LMShadowLine
        Me.RadioCombo = New System.Windows.Forms.RadioButton
        Me.RadioCheck = New System.Windows.Forms.RadioButton
        Me.RadioHidden = New System.Windows.Forms.RadioButton
        Me.RadioText = New System.Windows.Forms.RadioButton
        Me.RadioList = New System.Windows.Forms.RadioButton
        Me.RadioRadio = New System.Windows.Forms.RadioButton
        Me.ComboBoxVariable = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ComboBoxOwnerForm = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CheckBoxEnable = New System.Windows.Forms.CheckBox
        Me.PanelTextField = New System.Windows.Forms.Panel
        Me.TextBoxCols = New System.Windows.Forms.TextBox
        Me.TextBoxInputText = New System.Windows.Forms.TextBox
        Me.CheckBoxValidMail = New System.Windows.Forms.CheckBox
        Me.CheckBoxValidAlpha = New System.Windows.Forms.CheckBox
        Me.CheckBoxValidDigit = New System.Windows.Forms.CheckBox
        Me.CheckBoxValidRequired = New System.Windows.Forms.CheckBox
        Me.TextBoxRows = New System.Windows.Forms.TextBox
        Me.LabelWrap = New System.Windows.Forms.Label
        Me.TextBoxMax = New System.Windows.Forms.TextBox
        Me.TextBoxSize = New System.Windows.Forms.TextBox
        Me.RadioTextPassword = New System.Windows.Forms.RadioButton
        Me.RadioTextMultiLines = New System.Windows.Forms.RadioButton
        Me.RadioText1Line = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.LabelRows = New System.Windows.Forms.Label
        Me.LabelCols = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.LabelSize = New System.Windows.Forms.Label
        Me.ButModItemCombobox = New System.Windows.Forms.Button
        Me.ImageUtilList = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelMax = New System.Windows.Forms.Label
        Me.TextBoxInputMultiLinesText = New System.Windows.Forms.TextBox
        Me.ComboTextWrap = New System.Windows.Forms.ComboBox
        Me.PanelButtonField = New System.Windows.Forms.Panel
        Me.Label15 = New System.Windows.Forms.Label
        Me.RadioBoxReset = New System.Windows.Forms.RadioButton
        Me.RadioBoxSubmit = New System.Windows.Forms.RadioButton
        Me.TextBoxInputButton = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.PanelHiddenField = New System.Windows.Forms.Panel
        Me.TextBoxHidden = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.PanelListField = New System.Windows.Forms.Panel
        Me.Label11 = New System.Windows.Forms.Label
        Me.ButListBoxDown = New System.Windows.Forms.Button
        Me.ButListBoxUp = New System.Windows.Forms.Button
        Me.TextBoxListSize = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.CheckBoxListMultipleSelection = New System.Windows.Forms.CheckBox
        Me.ButModItemListbox = New System.Windows.Forms.Button
        Me.ButDelItemListbox = New System.Windows.Forms.Button
        Me.ButAddItemListbox = New System.Windows.Forms.Button
        Me.CheckedListBoxListBox = New System.Windows.Forms.CheckedListBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.PanelComboField = New System.Windows.Forms.Panel
        Me.ButComboBoxDown = New System.Windows.Forms.Button
        Me.ButComboBoxUp = New System.Windows.Forms.Button
        Me.ButDelItemCombobox = New System.Windows.Forms.Button
        Me.ButAddItemCombobox = New System.Windows.Forms.Button
        Me.CheckedListBoxCombo = New System.Windows.Forms.CheckedListBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.PanelRadioField = New System.Windows.Forms.Panel
        Me.TextBoxInputRadio = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.CheckBoxRadio = New System.Windows.Forms.CheckBox
        Me.PanelCheckField = New System.Windows.Forms.Panel
        Me.TextBoxInputCheck = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.CheckBoxCheck = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LmShadowLine6 = New LMUtilRes9.LMShadowLine
        Me.Label35 = New System.Windows.Forms.Label
        Me.PanelTextField.SuspendLayout()
        Me.PanelButtonField.SuspendLayout()
        Me.PanelHiddenField.SuspendLayout()
        Me.PanelListField.SuspendLayout()
        Me.PanelComboField.SuspendLayout()
        Me.PanelRadioField.SuspendLayout()
        Me.PanelCheckField.SuspendLayout()
        Me.SuspendLayout()
        '
        'RadioButton
        '
        resources.ApplyResources(Me.RadioButton, "RadioButton")
        Me.RadioButton.Name = "RadioButton"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'LmShadowLine1
        '
        resources.ApplyResources(Me.LmShadowLine1, "LmShadowLine1")
        Me.LmShadowLine1.Name = "LmShadowLine1"
        '
        'RadioCombo
        '
        resources.ApplyResources(Me.RadioCombo, "RadioCombo")
        Me.RadioCombo.Name = "RadioCombo"
        '
        'RadioCheck
        '
        resources.ApplyResources(Me.RadioCheck, "RadioCheck")
        Me.RadioCheck.Name = "RadioCheck"
        '
        'RadioHidden
        '
        resources.ApplyResources(Me.RadioHidden, "RadioHidden")
        Me.RadioHidden.Name = "RadioHidden"
        '
        'RadioText
        '
        resources.ApplyResources(Me.RadioText, "RadioText")
        Me.RadioText.Name = "RadioText"
        '
        'RadioList
        '
        resources.ApplyResources(Me.RadioList, "RadioList")
        Me.RadioList.Name = "RadioList"
        '
        'RadioRadio
        '
        resources.ApplyResources(Me.RadioRadio, "RadioRadio")
        Me.RadioRadio.Name = "RadioRadio"
        '
        'ComboBoxVariable
        '
        resources.ApplyResources(Me.ComboBoxVariable, "ComboBoxVariable")
        Me.ComboBoxVariable.Name = "ComboBoxVariable"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'ComboBoxOwnerForm
        '
        Me.ComboBoxOwnerForm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxOwnerForm, "ComboBoxOwnerForm")
        Me.ComboBoxOwnerForm.Name = "ComboBoxOwnerForm"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'CheckBoxEnable
        '
        resources.ApplyResources(Me.CheckBoxEnable, "CheckBoxEnable")
        Me.CheckBoxEnable.Name = "CheckBoxEnable"
        '
        'PanelTextField
        '
        Me.PanelTextField.Controls.Add(Me.TextBoxCols)
        Me.PanelTextField.Controls.Add(Me.TextBoxInputText)
        Me.PanelTextField.Controls.Add(Me.CheckBoxValidMail)
        Me.PanelTextField.Controls.Add(Me.CheckBoxValidAlpha)
        Me.PanelTextField.Controls.Add(Me.CheckBoxValidDigit)
        Me.PanelTextField.Controls.Add(Me.CheckBoxValidRequired)
        Me.PanelTextField.Controls.Add(Me.TextBoxRows)
        Me.PanelTextField.Controls.Add(Me.LabelWrap)
        Me.PanelTextField.Controls.Add(Me.TextBoxMax)
        Me.PanelTextField.Controls.Add(Me.TextBoxSize)
        Me.PanelTextField.Controls.Add(Me.RadioTextPassword)
        Me.PanelTextField.Controls.Add(Me.RadioTextMultiLines)
        Me.PanelTextField.Controls.Add(Me.RadioText1Line)
        Me.PanelTextField.Controls.Add(Me.Label6)
        Me.PanelTextField.Controls.Add(Me.LabelRows)
        Me.PanelTextField.Controls.Add(Me.LabelCols)
        Me.PanelTextField.Controls.Add(Me.Label1)
        Me.PanelTextField.Controls.Add(Me.LabelSize)
        Me.PanelTextField.Controls.Add(Me.LabelMax)
        Me.PanelTextField.Controls.Add(Me.TextBoxInputMultiLinesText)
        Me.PanelTextField.Controls.Add(Me.ComboTextWrap)
        resources.ApplyResources(Me.PanelTextField, "PanelTextField")
        Me.PanelTextField.Name = "PanelTextField"
        '
        'TextBoxCols
        '
        resources.ApplyResources(Me.TextBoxCols, "TextBoxCols")
        Me.TextBoxCols.Name = "TextBoxCols"
        '
        'TextBoxInputText
        '
        resources.ApplyResources(Me.TextBoxInputText, "TextBoxInputText")
        Me.TextBoxInputText.Name = "TextBoxInputText"
        '
        'CheckBoxValidMail
        '
        resources.ApplyResources(Me.CheckBoxValidMail, "CheckBoxValidMail")
        Me.CheckBoxValidMail.Name = "CheckBoxValidMail"
        '
        'CheckBoxValidAlpha
        '
        resources.ApplyResources(Me.CheckBoxValidAlpha, "CheckBoxValidAlpha")
        Me.CheckBoxValidAlpha.Name = "CheckBoxValidAlpha"
        '
        'CheckBoxValidDigit
        '
        resources.ApplyResources(Me.CheckBoxValidDigit, "CheckBoxValidDigit")
        Me.CheckBoxValidDigit.Name = "CheckBoxValidDigit"
        '
        'CheckBoxValidRequired
        '
        resources.ApplyResources(Me.CheckBoxValidRequired, "CheckBoxValidRequired")
        Me.CheckBoxValidRequired.Name = "CheckBoxValidRequired"
        '
        'TextBoxRows
        '
        resources.ApplyResources(Me.TextBoxRows, "TextBoxRows")
        Me.TextBoxRows.Name = "TextBoxRows"
        '
        'LabelWrap
        '
        resources.ApplyResources(Me.LabelWrap, "LabelWrap")
        Me.LabelWrap.Name = "LabelWrap"
        '
        'TextBoxMax
        '
        resources.ApplyResources(Me.TextBoxMax, "TextBoxMax")
        Me.TextBoxMax.Name = "TextBoxMax"
        '
        'TextBoxSize
        '
        resources.ApplyResources(Me.TextBoxSize, "TextBoxSize")
        Me.TextBoxSize.Name = "TextBoxSize"
        '
        'RadioTextPassword
        '
        resources.ApplyResources(Me.RadioTextPassword, "RadioTextPassword")
        Me.RadioTextPassword.Name = "RadioTextPassword"
        '
        'RadioTextMultiLines
        '
        resources.ApplyResources(Me.RadioTextMultiLines, "RadioTextMultiLines")
        Me.RadioTextMultiLines.Name = "RadioTextMultiLines"
        '
        'RadioText1Line
        '
        resources.ApplyResources(Me.RadioText1Line, "RadioText1Line")
        Me.RadioText1Line.Checked = True
        Me.RadioText1Line.Name = "RadioText1Line"
        Me.RadioText1Line.TabStop = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'LabelRows
        '
        resources.ApplyResources(Me.LabelRows, "LabelRows")
        Me.LabelRows.Name = "LabelRows"
        '
        'LabelCols
        '
        resources.ApplyResources(Me.LabelCols, "LabelCols")
        Me.LabelCols.Name = "LabelCols"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'LabelSize
        '
        resources.ApplyResources(Me.LabelSize, "LabelSize")
        Me.LabelSize.Name = "LabelSize"
        Me.LabelSize.Tag = Me.ButModItemCombobox.Text
        '
        'ButModItemCombobox
        '
        resources.ApplyResources(Me.ButModItemCombobox, "ButModItemCombobox")
        Me.ButModItemCombobox.ForeColor = System.Drawing.SystemColors.Control
        Me.ButModItemCombobox.ImageList = Me.ImageUtilList
        Me.ButModItemCombobox.Name = "ButModItemCombobox"
        Me.ToolTip1.SetToolTip(Me.ButModItemCombobox, resources.GetString("ButModItemCombobox.ToolTip"))
        '
        'ImageUtilList
        '
        Me.ImageUtilList.ImageStream = (CType(resources.GetObject("ImageUtilList.ImageStream"), System.Windows.Forms.ImageListStreamer))
        Me.ImageUtilList.TransparentColor = System.Drawing.Color.Fuchsia
        Me.ImageUtilList.Images.SetKeyName(0, "")
        Me.ImageUtilList.Images.SetKeyName(1, "")
        Me.ImageUtilList.Images.SetKeyName(2, "")
        Me.ImageUtilList.Images.SetKeyName(3, "")
        Me.ImageUtilList.Images.SetKeyName(4, "")
        '
        'LabelMax
        '
        resources.ApplyResources(Me.LabelMax, "LabelMax")
        Me.LabelMax.Name = "LabelMax"
        '
        'TextBoxInputMultiLinesText
        '
        resources.ApplyResources(Me.TextBoxInputMultiLinesText, "TextBoxInputMultiLinesText")
        Me.TextBoxInputMultiLinesText.Name = "TextBoxInputMultiLinesText"
        '
        'ComboTextWrap
        '
        Me.ComboTextWrap.DisplayMember = "TT:Default"
        resources.ApplyResources(Me.ComboTextWrap, "ComboTextWrap")
        Me.ComboTextWrap.Items.AddRange(New Object() {resources.GetString("ComboTextWrap.Items"), resources.GetString("ComboTextWrap.Items1"), resources.GetString("ComboTextWrap.Items2"), resources.GetString("ComboTextWrap.Items3")})
        Me.ComboTextWrap.Name = "ComboTextWrap"
        '
        'PanelButtonField
        '
        Me.PanelButtonField.Controls.Add(Me.Label15)
        Me.PanelButtonField.Controls.Add(Me.RadioBoxReset)
        Me.PanelButtonField.Controls.Add(Me.RadioBoxSubmit)
        Me.PanelButtonField.Controls.Add(Me.TextBoxInputButton)
        Me.PanelButtonField.Controls.Add(Me.Label14)
        resources.ApplyResources(Me.PanelButtonField, "PanelButtonField")
        Me.PanelButtonField.Name = "PanelButtonField"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'RadioBoxReset
        '
        resources.ApplyResources(Me.RadioBoxReset, "RadioBoxReset")
        Me.RadioBoxReset.Name = "RadioBoxReset"
        '
        'RadioBoxSubmit
        '
        resources.ApplyResources(Me.RadioBoxSubmit, "RadioBoxSubmit")
        Me.RadioBoxSubmit.Checked = True
        Me.RadioBoxSubmit.Name = "RadioBoxSubmit"
        Me.RadioBoxSubmit.TabStop = True
        '
        'TextBoxInputButton
        '
        resources.ApplyResources(Me.TextBoxInputButton, "TextBoxInputButton")
        Me.TextBoxInputButton.Name = "TextBoxInputButton"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'PanelHiddenField
        '
        Me.PanelHiddenField.Controls.Add(Me.TextBoxHidden)
        Me.PanelHiddenField.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.PanelHiddenField, "PanelHiddenField")
        Me.PanelHiddenField.Name = "PanelHiddenField"
        '
        'TextBoxHidden
        '
        resources.ApplyResources(Me.TextBoxHidden, "TextBoxHidden")
        Me.TextBoxHidden.Name = "TextBoxHidden"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'PanelListField
        '
        Me.PanelListField.Controls.Add(Me.Label11)
        Me.PanelListField.Controls.Add(Me.ButListBoxDown)
        Me.PanelListField.Controls.Add(Me.ButListBoxUp)
        Me.PanelListField.Controls.Add(Me.TextBoxListSize)
        Me.PanelListField.Controls.Add(Me.Label10)
        Me.PanelListField.Controls.Add(Me.CheckBoxListMultipleSelection)
        Me.PanelListField.Controls.Add(Me.ButModItemListbox)
        Me.PanelListField.Controls.Add(Me.ButDelItemListbox)
        Me.PanelListField.Controls.Add(Me.ButAddItemListbox)
        Me.PanelListField.Controls.Add(Me.CheckedListBoxListBox)
        Me.PanelListField.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.PanelListField, "PanelListField")
        Me.PanelListField.Name = "PanelListField"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'ButListBoxDown
        '
        resources.ApplyResources(Me.ButListBoxDown, "ButListBoxDown")
        Me.ButListBoxDown.ForeColor = System.Drawing.SystemColors.Control
        Me.ButListBoxDown.ImageList = Me.ImageUtilList
        Me.ButListBoxDown.Name = "ButListBoxDown"
        Me.ToolTip1.SetToolTip(Me.ButListBoxDown, resources.GetString("ButListBoxDown.ToolTip"))
        '
        'ButListBoxUp
        '
        resources.ApplyResources(Me.ButListBoxUp, "ButListBoxUp")
        Me.ButListBoxUp.ForeColor = System.Drawing.SystemColors.Control
        Me.ButListBoxUp.ImageList = Me.ImageUtilList
        Me.ButListBoxUp.Name = "ButListBoxUp"
        Me.ToolTip1.SetToolTip(Me.ButListBoxUp, resources.GetString("ButListBoxUp.ToolTip"))
        '
        'TextBoxListSize
        '
        resources.ApplyResources(Me.TextBoxListSize, "TextBoxListSize")
        Me.TextBoxListSize.Name = "TextBoxListSize"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'CheckBoxListMultipleSelection
        '
        resources.ApplyResources(Me.CheckBoxListMultipleSelection, "CheckBoxListMultipleSelection")
        Me.CheckBoxListMultipleSelection.Name = "CheckBoxListMultipleSelection"
        '
        'ButModItemListbox
        '
        resources.ApplyResources(Me.ButModItemListbox, "ButModItemListbox")
        Me.ButModItemListbox.ForeColor = System.Drawing.SystemColors.Control
        Me.ButModItemListbox.ImageList = Me.ImageUtilList
        Me.ButModItemListbox.Name = "ButModItemListbox"
        Me.ToolTip1.SetToolTip(Me.ButModItemListbox, resources.GetString("ButModItemListbox.ToolTip"))
        '
        'ButDelItemListbox
        '
        resources.ApplyResources(Me.ButDelItemListbox, "ButDelItemListbox")
        Me.ButDelItemListbox.ForeColor = System.Drawing.SystemColors.Control
        Me.ButDelItemListbox.ImageList = Me.ImageUtilList
        Me.ButDelItemListbox.Name = "ButDelItemListbox"
        Me.ToolTip1.SetToolTip(Me.ButDelItemListbox, resources.GetString("ButDelItemListbox.ToolTip"))
        '
        'ButAddItemListbox
        '
        resources.ApplyResources(Me.ButAddItemListbox, "ButAddItemListbox")
        Me.ButAddItemListbox.ForeColor = System.Drawing.SystemColors.Control
        Me.ButAddItemListbox.ImageList = Me.ImageUtilList
        Me.ButAddItemListbox.Name = "ButAddItemListbox"
        Me.ToolTip1.SetToolTip(Me.ButAddItemListbox, resources.GetString("ButAddItemListbox.ToolTip"))
        '
        'CheckedListBoxListBox
        '
        resources.ApplyResources(Me.CheckedListBoxListBox, "CheckedListBoxListBox")
        Me.CheckedListBoxListBox.Name = "CheckedListBoxListBox"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'PanelComboField
        '
        Me.PanelComboField.Controls.Add(Me.ButComboBoxDown)
        Me.PanelComboField.Controls.Add(Me.ButComboBoxUp)
        Me.PanelComboField.Controls.Add(Me.ButModItemCombobox)
        Me.PanelComboField.Controls.Add(Me.ButDelItemCombobox)
        Me.PanelComboField.Controls.Add(Me.ButAddItemCombobox)
        Me.PanelComboField.Controls.Add(Me.CheckedListBoxCombo)
        Me.PanelComboField.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.PanelComboField, "PanelComboField")
        Me.PanelComboField.Name = "PanelComboField"
        '
        'ButComboBoxDown
        '
        resources.ApplyResources(Me.ButComboBoxDown, "ButComboBoxDown")
        Me.ButComboBoxDown.ForeColor = System.Drawing.SystemColors.Control
        Me.ButComboBoxDown.ImageList = Me.ImageUtilList
        Me.ButComboBoxDown.Name = "ButComboBoxDown"
        Me.ToolTip1.SetToolTip(Me.ButComboBoxDown, resources.GetString("ButComboBoxDown.ToolTip"))
        '
        'ButComboBoxUp
        '
        resources.ApplyResources(Me.ButComboBoxUp, "ButComboBoxUp")
        Me.ButComboBoxUp.ForeColor = System.Drawing.SystemColors.Control
        Me.ButComboBoxUp.ImageList = Me.ImageUtilList
        Me.ButComboBoxUp.Name = "ButComboBoxUp"
        Me.ToolTip1.SetToolTip(Me.ButComboBoxUp, resources.GetString("ButComboBoxUp.ToolTip"))
        '
        'ButDelItemCombobox
        '
        resources.ApplyResources(Me.ButDelItemCombobox, "ButDelItemCombobox")
        Me.ButDelItemCombobox.ForeColor = System.Drawing.SystemColors.Control
        Me.ButDelItemCombobox.ImageList = Me.ImageUtilList
        Me.ButDelItemCombobox.Name = "ButDelItemCombobox"
        Me.ToolTip1.SetToolTip(Me.ButDelItemCombobox, resources.GetString("ButDelItemCombobox.ToolTip"))
        '
        'ButAddItemCombobox
        '
        resources.ApplyResources(Me.ButAddItemCombobox, "ButAddItemCombobox")
        Me.ButAddItemCombobox.ForeColor = System.Drawing.SystemColors.Control
        Me.ButAddItemCombobox.ImageList = Me.ImageUtilList
        Me.ButAddItemCombobox.Name = "ButAddItemCombobox"
        Me.ToolTip1.SetToolTip(Me.ButAddItemCombobox, resources.GetString("ButAddItemCombobox.ToolTip"))
        '
        'CheckedListBoxCombo
        '
        resources.ApplyResources(Me.CheckedListBoxCombo, "CheckedListBoxCombo")
        Me.CheckedListBoxCombo.Name = "CheckedListBoxCombo"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'PanelRadioField
        '
        Me.PanelRadioField.Controls.Add(Me.TextBoxInputRadio)
        Me.PanelRadioField.Controls.Add(Me.Label9)
        Me.PanelRadioField.Controls.Add(Me.CheckBoxRadio)
        resources.ApplyResources(Me.PanelRadioField, "PanelRadioField")
        Me.PanelRadioField.Name = "PanelRadioField"
        '
        'TextBoxInputRadio
        '
        resources.ApplyResources(Me.TextBoxInputRadio, "TextBoxInputRadio")
        Me.TextBoxInputRadio.Name = "TextBoxInputRadio"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'CheckBoxRadio
        '
        resources.ApplyResources(Me.CheckBoxRadio, "CheckBoxRadio")
        Me.CheckBoxRadio.Name = "CheckBoxRadio"
        '
        'PanelCheckField
        '
        Me.PanelCheckField.Controls.Add(Me.TextBoxInputCheck)
        Me.PanelCheckField.Controls.Add(Me.Label8)
        Me.PanelCheckField.Controls.Add(Me.CheckBoxCheck)
        resources.ApplyResources(Me.PanelCheckField, "PanelCheckField")
        Me.PanelCheckField.Name = "PanelCheckField"
        '
        'TextBoxInputCheck
        '
        resources.ApplyResources(Me.TextBoxInputCheck, "TextBoxInputCheck")
        Me.TextBoxInputCheck.Name = "TextBoxInputCheck"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'CheckBoxCheck
        '
        resources.ApplyResources(Me.CheckBoxCheck, "CheckBoxCheck")
        Me.CheckBoxCheck.Name = "CheckBoxCheck"
        '
        'ToolTip1
        '
        Me.ToolTip1.ShowAlways = True
        '
        'LmShadowLine6
        '
        resources.ApplyResources(Me.LmShadowLine6, "LmShadowLine6")
        Me.LmShadowLine6.Name = "LmShadowLine6"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'TabFormField
        '
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.RadioButton)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.LmShadowLine1)
        Me.Controls.Add(Me.RadioCombo)
        Me.Controls.Add(Me.RadioCheck)
        Me.Controls.Add(Me.RadioHidden)
        Me.Controls.Add(Me.RadioText)
        Me.Controls.Add(Me.RadioList)
        Me.Controls.Add(Me.RadioRadio)
        Me.Controls.Add(Me.CheckBoxEnable)
        Me.Controls.Add(Me.ComboBoxVariable)
        Me.Controls.Add(Me.LmShadowLine6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ComboBoxOwnerForm)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PanelTextField)
        Me.Controls.Add(Me.PanelCheckField)
        Me.Controls.Add(Me.PanelRadioField)
        Me.Controls.Add(Me.PanelComboField)
        Me.Controls.Add(Me.PanelListField)
        Me.Controls.Add(Me.PanelHiddenField)
        Me.Controls.Add(Me.PanelButtonField)
        resources.ApplyResources(Me, "$this")
        Me.Name = "TabFormField"
        Me.PanelTextField.ResumeLayout(False)
        Me.PanelTextField.PerformLayout()
        Me.PanelButtonField.ResumeLayout(False)
        Me.PanelButtonField.PerformLayout()
        Me.PanelHiddenField.ResumeLayout(False)
        Me.PanelHiddenField.PerformLayout()
        Me.PanelListField.ResumeLayout(False)
        Me.PanelListField.PerformLayout()
        Me.PanelComboField.ResumeLayout(False)
        Me.PanelRadioField.ResumeLayout(False)
        Me.PanelRadioField.PerformLayout()
        Me.PanelCheckField.ResumeLayout(False)
        Me.PanelCheckField.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
