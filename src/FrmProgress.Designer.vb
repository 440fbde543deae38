<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProgress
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
        Me.progressBarScript = New System.Windows.Forms.ProgressBar()
        Me.lblProgressStatus = New System.Windows.Forms.Label()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.lblprogress = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'progressBarScript
        '
        Me.progressBarScript.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.progressBarScript.Location = New System.Drawing.Point(12, 36)
        Me.progressBarScript.Name = "progressBarScript"
        Me.progressBarScript.Size = New System.Drawing.Size(625, 23)
        Me.progressBarScript.TabIndex = 0
        '
        'lblProgressStatus
        '
        Me.lblProgressStatus.AutoSize = True
        Me.lblProgressStatus.Location = New System.Drawing.Point(12, 76)
        Me.lblProgressStatus.Name = "lblProgressStatus"
        Me.lblProgressStatus.Size = New System.Drawing.Size(63, 13)
        Me.lblProgressStatus.TabIndex = 1
        Me.lblProgressStatus.Text = "Executing : "
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.Location = New System.Drawing.Point(562, 102)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "&OK"
        '
        'lblprogress
        '
        Me.lblprogress.AutoSize = True
        Me.lblprogress.Location = New System.Drawing.Point(12, 13)
        Me.lblprogress.Name = "lblprogress"
        Me.lblprogress.Size = New System.Drawing.Size(57, 13)
        Me.lblprogress.TabIndex = 3
        Me.lblprogress.Text = "Progress : "
        '
        'FrmProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 137)
        Me.Controls.Add(Me.lblprogress)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.lblProgressStatus)
        Me.Controls.Add(Me.progressBarScript)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmProgress"
        Me.Text = "STRUCT Assist"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents progressBarScript As ProgressBar
    Friend WithEvents lblProgressStatus As Label
    Friend WithEvents OKButton As Button
    Friend WithEvents lblprogress As Label
End Class
