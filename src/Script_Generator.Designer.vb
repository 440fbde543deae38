<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Script_Generator
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Script_Generator))
        Me.WorksheetComboBox = New System.Windows.Forms.ComboBox()
        Me.cmbSelectedCommand = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSheetName = New System.Windows.Forms.Label()
        Me.txbCommandPreview = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnDeletePreviousCommand = New System.Windows.Forms.Button()
        Me.lblCloseSTRUCTAssist = New System.Windows.Forms.Label()
        Me.cmbCLoseSTRUCTAssist = New System.Windows.Forms.ComboBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbScriptingSheet = New System.Windows.Forms.ComboBox()
        Me.BtnAddNewSheet = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'WorksheetComboBox
        '
        Me.WorksheetComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WorksheetComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WorksheetComboBox.DropDownWidth = 210
        Me.WorksheetComboBox.FormattingEnabled = True
        Me.WorksheetComboBox.Location = New System.Drawing.Point(448, 94)
        Me.WorksheetComboBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.WorksheetComboBox.Name = "WorksheetComboBox"
        Me.WorksheetComboBox.Size = New System.Drawing.Size(268, 24)
        Me.WorksheetComboBox.TabIndex = 5
        '
        'cmbSelectedCommand
        '
        Me.cmbSelectedCommand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelectedCommand.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSelectedCommand.FormattingEnabled = True
        Me.cmbSelectedCommand.Items.AddRange(New Object() {"LAUNCH_STRUCTAssist", "COPY_PASTE", "COPY_PASTE_VALUES", "COPY_TAB", "RENAME_TAB", "INPUT_VALUE", "GOAL_SEEK", "OPEN_FILE", "CLOSE_FILE"})
        Me.cmbSelectedCommand.Location = New System.Drawing.Point(15, 94)
        Me.cmbSelectedCommand.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmbSelectedCommand.Name = "cmbSelectedCommand"
        Me.cmbSelectedCommand.Size = New System.Drawing.Size(265, 21)
        Me.cmbSelectedCommand.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 71)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 16)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Command"
        '
        'lblSheetName
        '
        Me.lblSheetName.AutoSize = True
        Me.lblSheetName.Location = New System.Drawing.Point(444, 71)
        Me.lblSheetName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSheetName.Name = "lblSheetName"
        Me.lblSheetName.Size = New System.Drawing.Size(111, 16)
        Me.lblSheetName.TabIndex = 16
        Me.lblSheetName.Text = "Sheet/Tab Name"
        '
        'txbCommandPreview
        '
        Me.txbCommandPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txbCommandPreview.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txbCommandPreview.Location = New System.Drawing.Point(16, 151)
        Me.txbCommandPreview.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txbCommandPreview.Multiline = True
        Me.txbCommandPreview.Name = "txbCommandPreview"
        Me.txbCommandPreview.ReadOnly = True
        Me.txbCommandPreview.Size = New System.Drawing.Size(704, 315)
        Me.txbCommandPreview.TabIndex = 1
        Me.txbCommandPreview.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 132)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 16)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "PREVIEW :"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(619, 625)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 28)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(511, 625)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 28)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnDeletePreviousCommand
        '
        Me.btnDeletePreviousCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeletePreviousCommand.Location = New System.Drawing.Point(15, 624)
        Me.btnDeletePreviousCommand.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDeletePreviousCommand.Name = "btnDeletePreviousCommand"
        Me.btnDeletePreviousCommand.Size = New System.Drawing.Size(267, 30)
        Me.btnDeletePreviousCommand.TabIndex = 6
        Me.btnDeletePreviousCommand.Text = "Delete Previous Command.."
        Me.btnDeletePreviousCommand.UseVisualStyleBackColor = True
        Me.btnDeletePreviousCommand.Visible = False
        '
        'lblCloseSTRUCTAssist
        '
        Me.lblCloseSTRUCTAssist.AutoSize = True
        Me.lblCloseSTRUCTAssist.Location = New System.Drawing.Point(283, 71)
        Me.lblCloseSTRUCTAssist.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCloseSTRUCTAssist.Name = "lblCloseSTRUCTAssist"
        Me.lblCloseSTRUCTAssist.Size = New System.Drawing.Size(140, 16)
        Me.lblCloseSTRUCTAssist.TabIndex = 23
        Me.lblCloseSTRUCTAssist.Text = "Close STRUCT Assist"
        '
        'cmbCLoseSTRUCTAssist
        '
        Me.cmbCLoseSTRUCTAssist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCLoseSTRUCTAssist.DropDownWidth = 210
        Me.cmbCLoseSTRUCTAssist.FormattingEnabled = True
        Me.cmbCLoseSTRUCTAssist.Items.AddRange(New Object() {"Yes", "No"})
        Me.cmbCLoseSTRUCTAssist.Location = New System.Drawing.Point(287, 94)
        Me.cmbCLoseSTRUCTAssist.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmbCLoseSTRUCTAssist.Name = "cmbCLoseSTRUCTAssist"
        Me.cmbCLoseSTRUCTAssist.Size = New System.Drawing.Size(155, 24)
        Me.cmbCLoseSTRUCTAssist.TabIndex = 4
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(15, 475)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(703, 142)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.TabStop = False
        Me.TextBox1.Text = resources.GetString("TextBox1.Text")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 10)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(166, 16)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Scripting Sheet/Tab Name"
        '
        'cmbScriptingSheet
        '
        Me.cmbScriptingSheet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbScriptingSheet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScriptingSheet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbScriptingSheet.FormattingEnabled = True
        Me.cmbScriptingSheet.Items.AddRange(New Object() {"LAUNCH_STRUCTAssist", "COPY_PASTE", "COPY_PASTE_VALUES", "COPY_TAB", "RENAME_TAB", "INPUT_VALUE", "OPEN_FILE", "CLOSE_FILE"})
        Me.cmbScriptingSheet.Location = New System.Drawing.Point(15, 32)
        Me.cmbScriptingSheet.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmbScriptingSheet.Name = "cmbScriptingSheet"
        Me.cmbScriptingSheet.Size = New System.Drawing.Size(427, 21)
        Me.cmbScriptingSheet.TabIndex = 1
        '
        'BtnAddNewSheet
        '
        Me.BtnAddNewSheet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAddNewSheet.Location = New System.Drawing.Point(448, 31)
        Me.BtnAddNewSheet.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnAddNewSheet.Name = "BtnAddNewSheet"
        Me.BtnAddNewSheet.Size = New System.Drawing.Size(268, 28)
        Me.BtnAddNewSheet.TabIndex = 2
        Me.BtnAddNewSheet.Text = "Add New.."
        Me.BtnAddNewSheet.UseVisualStyleBackColor = True
        '
        'Script_Generator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(735, 668)
        Me.Controls.Add(Me.BtnAddNewSheet)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbScriptingSheet)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.lblCloseSTRUCTAssist)
        Me.Controls.Add(Me.cmbCLoseSTRUCTAssist)
        Me.Controls.Add(Me.btnDeletePreviousCommand)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txbCommandPreview)
        Me.Controls.Add(Me.lblSheetName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.WorksheetComboBox)
        Me.Controls.Add(Me.cmbSelectedCommand)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(728, 483)
        Me.Name = "Script_Generator"
        Me.Text = "STRUCT Assist : Script Generator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub

    Friend WithEvents WorksheetComboBox As ComboBox
    Friend WithEvents cmbSelectedCommand As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents lblSheetName As Label
    Friend WithEvents txbCommandPreview As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents btnDeletePreviousCommand As Button
    Friend WithEvents lblCloseSTRUCTAssist As Label
    Friend WithEvents cmbCLoseSTRUCTAssist As ComboBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cmbScriptingSheet As ComboBox
    Friend WithEvents BtnAddNewSheet As Button
End Class
