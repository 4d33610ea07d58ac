Partial Class UCItems
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButOk As System.Windows.Forms.Button
    Friend WithEvents ImageUtilList As System.Windows.Forms.ImageList

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UCItems))
        Me.ButCancel = New System.Windows.Forms.Button
        Me.ButOk = New System.Windows.Forms.Button
        Me.ImageUtilList = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelComboField = New System.Windows.Forms.Panel
        Me.ButComboBoxDown = New System.Windows.Forms.Button
        Me.ButComboBoxUp = New System.Windows.Forms.Button
        Me.ButModItemCombobox = New System.Windows.Forms.Button
        Me.ButDelItemCombobox = New System.Windows.Forms.Button
        Me.ButAddItemCombobox = New System.Windows.Forms.Button
        Me.CheckedListBoxCombo = New System.Windows.Forms.CheckedListBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelComboField.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButCancel
        '
        Me.ButCancel.AccessibleDescription = Nothing
        Me.ButCancel.AccessibleName = Nothing
        resources.ApplyResources(Me.ButCancel, "ButCancel")
        Me.ButCancel.BackgroundImage = Nothing
        Me.ButCancel.Font = Nothing
        Me.ButCancel.Name = "ButCancel"
        Me.ToolTip1.SetToolTip(Me.ButCancel, resources.GetString("ButCancel.ToolTip"))
        '
        'ButOk
        '
        Me.ButOk.AccessibleDescription = Nothing
        Me.ButOk.AccessibleName = Nothing
        resources.ApplyResources(Me.ButOk, "ButOk")
        Me.ButOk.BackgroundImage = Nothing
        Me.ButOk.Font = Nothing
        Me.ButOk.Name = "ButOk"
        Me.ToolTip1.SetToolTip(Me.ButOk, resources.GetString("ButOk.ToolTip"))
        '
        'ImageUtilList
        '
        Me.ImageUtilList.ImageStream = CType(resources.GetObject("ImageUtilList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageUtilList.TransparentColor = System.Drawing.Color.Fuchsia
        Me.ImageUtilList.Images.SetKeyName(0, "")
        Me.ImageUtilList.Images.SetKeyName(1, "")
        Me.ImageUtilList.Images.SetKeyName(2, "")
        Me.ImageUtilList.Images.SetKeyName(3, "")
        Me.ImageUtilList.Images.SetKeyName(4, "")
        '
        'PanelComboField
        '
        Me.PanelComboField.AccessibleDescription = Nothing
        Me.PanelComboField.AccessibleName = Nothing
        resources.ApplyResources(Me.PanelComboField, "PanelComboField")
        Me.PanelComboField.BackgroundImage = Nothing
        Me.PanelComboField.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelComboField.Controls.Add(Me.ButComboBoxDown)
        Me.PanelComboField.Controls.Add(Me.ButComboBoxUp)
        Me.PanelComboField.Controls.Add(Me.ButModItemCombobox)
        Me.PanelComboField.Controls.Add(Me.ButDelItemCombobox)
        Me.PanelComboField.Controls.Add(Me.ButAddItemCombobox)
        Me.PanelComboField.Controls.Add(Me.CheckedListBoxCombo)
        Me.PanelComboField.Controls.Add(Me.Label4)
        Me.PanelComboField.Controls.Add(Me.ButOk)
        Me.PanelComboField.Controls.Add(Me.ButCancel)
        Me.PanelComboField.Font = Nothing
        Me.PanelComboField.Name = "PanelComboField"
        Me.ToolTip1.SetToolTip(Me.PanelComboField, resources.GetString("PanelComboField.ToolTip"))
        '
        'ButComboBoxDown
        '
        Me.ButComboBoxDown.AccessibleDescription = Nothing
        Me.ButComboBoxDown.AccessibleName = Nothing
        resources.ApplyResources(Me.ButComboBoxDown, "ButComboBoxDown")
        Me.ButComboBoxDown.BackgroundImage = Nothing
        Me.ButComboBoxDown.Font = Nothing
        Me.ButComboBoxDown.ForeColor = System.Drawing.SystemColors.Control
        Me.ButComboBoxDown.ImageList = Me.ImageUtilList
        Me.ButComboBoxDown.Name = "ButComboBoxDown"
        Me.ToolTip1.SetToolTip(Me.ButComboBoxDown, resources.GetString("ButComboBoxDown.ToolTip"))
        '
        'ButComboBoxUp
        '
        Me.ButComboBoxUp.AccessibleDescription = Nothing
        Me.ButComboBoxUp.AccessibleName = Nothing
        resources.ApplyResources(Me.ButComboBoxUp, "ButComboBoxUp")
        Me.ButComboBoxUp.BackgroundImage = Nothing
        Me.ButComboBoxUp.Font = Nothing
        Me.ButComboBoxUp.ForeColor = System.Drawing.SystemColors.Control
        Me.ButComboBoxUp.ImageList = Me.ImageUtilList
        Me.ButComboBoxUp.Name = "ButComboBoxUp"
        Me.ToolTip1.SetToolTip(Me.ButComboBoxUp, resources.GetString("ButComboBoxUp.ToolTip"))
        '
        'ButModItemCombobox
        '
        Me.ButModItemCombobox.AccessibleDescription = Nothing
        Me.ButModItemCombobox.AccessibleName = Nothing
        resources.ApplyResources(Me.ButModItemCombobox, "ButModItemCombobox")
        Me.ButModItemCombobox.BackgroundImage = Nothing
        Me.ButModItemCombobox.Font = Nothing
        Me.ButModItemCombobox.ForeColor = System.Drawing.SystemColors.Control
        Me.ButModItemCombobox.ImageList = Me.ImageUtilList
        Me.ButModItemCombobox.Name = "ButModItemCombobox"
        Me.ToolTip1.SetToolTip(Me.ButModItemCombobox, resources.GetString("ButModItemCombobox.ToolTip"))
        '
        'ButDelItemCombobox
        '
        Me.ButDelItemCombobox.AccessibleDescription = Nothing
        Me.ButDelItemCombobox.AccessibleName = Nothing
        resources.ApplyResources(Me.ButDelItemCombobox, "ButDelItemCombobox")
        Me.ButDelItemCombobox.BackgroundImage = Nothing
        Me.ButDelItemCombobox.Font = Nothing
        Me.ButDelItemCombobox.ForeColor = System.Drawing.SystemColors.Control
        Me.ButDelItemCombobox.ImageList = Me.ImageUtilList
        Me.ButDelItemCombobox.Name = "ButDelItemCombobox"
        Me.ToolTip1.SetToolTip(Me.ButDelItemCombobox, resources.GetString("ButDelItemCombobox.ToolTip"))
        '
        'ButAddItemCombobox
        '
        Me.ButAddItemCombobox.AccessibleDescription = Nothing
        Me.ButAddItemCombobox.AccessibleName = Nothing
        resources.ApplyResources(Me.ButAddItemCombobox, "ButAddItemCombobox")
        Me.ButAddItemCombobox.BackgroundImage = Nothing
        Me.ButAddItemCombobox.Font = Nothing
        Me.ButAddItemCombobox.ForeColor = System.Drawing.SystemColors.Control
        Me.ButAddItemCombobox.ImageList = Me.ImageUtilList
        Me.ButAddItemCombobox.Name = "ButAddItemCombobox"
        Me.ToolTip1.SetToolTip(Me.ButAddItemCombobox, resources.GetString("ButAddItemCombobox.ToolTip"))
        '
        'CheckedListBoxCombo
        '
        Me.CheckedListBoxCombo.AccessibleDescription = Nothing
        Me.CheckedListBoxCombo.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckedListBoxCombo, "CheckedListBoxCombo")
        Me.CheckedListBoxCombo.BackgroundImage = Nothing
        Me.CheckedListBoxCombo.Font = Nothing
        Me.CheckedListBoxCombo.Name = "CheckedListBoxCombo"
        Me.ToolTip1.SetToolTip(Me.CheckedListBoxCombo, resources.GetString("CheckedListBoxCombo.ToolTip"))
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        Me.ToolTip1.SetToolTip(Me.Label4, resources.GetString("Label4.ToolTip"))
        '
        'UCItems
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelComboField)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UCItems"
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.PanelComboField.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelComboField As System.Windows.Forms.Panel
    Friend WithEvents ButComboBoxDown As System.Windows.Forms.Button
    Friend WithEvents ButComboBoxUp As System.Windows.Forms.Button
    Friend WithEvents ButModItemCombobox As System.Windows.Forms.Button
    Friend WithEvents ButDelItemCombobox As System.Windows.Forms.Button
    Friend WithEvents ButAddItemCombobox As System.Windows.Forms.Button
    Friend WithEvents CheckedListBoxCombo As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
