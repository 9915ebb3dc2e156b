<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class textForm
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
        Me.privatePostCheckBox = New System.Windows.Forms.CheckBox
        Me.cancelButton = New System.Windows.Forms.Button
        Me.createButton = New System.Windows.Forms.Button
        Me.tagsTextBox = New System.Windows.Forms.TextBox
        Me.tagsLabel = New System.Windows.Forms.Label
        Me.postLabel = New System.Windows.Forms.Label
        Me.postTextBox = New System.Windows.Forms.TextBox
        Me.titleTextBox = New System.Windows.Forms.TextBox
        Me.titleLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'privatePostCheckBox
        '
        Me.privatePostCheckBox.AutoSize = True
        Me.privatePostCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.privatePostCheckBox.ForeColor = System.Drawing.Color.Black
        Me.privatePostCheckBox.Location = New System.Drawing.Point(15, 433)
        Me.privatePostCheckBox.Name = "privatePostCheckBox"
        Me.privatePostCheckBox.Size = New System.Drawing.Size(171, 17)
        Me.privatePostCheckBox.TabIndex = 17
        Me.privatePostCheckBox.Text = "Private (make this post private)"
        Me.privatePostCheckBox.UseVisualStyleBackColor = False
        '
        'cancelButton
        '
        Me.cancelButton.Location = New System.Drawing.Point(207, 456)
        Me.cancelButton.Name = "cancelButton"
        Me.cancelButton.Size = New System.Drawing.Size(75, 23)
        Me.cancelButton.TabIndex = 16
        Me.cancelButton.Text = "Cancel"
        Me.cancelButton.UseVisualStyleBackColor = True
        '
        'createButton
        '
        Me.createButton.Location = New System.Drawing.Point(15, 456)
        Me.createButton.Name = "createButton"
        Me.createButton.Size = New System.Drawing.Size(186, 23)
        Me.createButton.TabIndex = 15
        Me.createButton.Text = "Create Post"
        Me.createButton.UseVisualStyleBackColor = True
        '
        'tagsTextBox
        '
        Me.tagsTextBox.Location = New System.Drawing.Point(15, 407)
        Me.tagsTextBox.Name = "tagsTextBox"
        Me.tagsTextBox.Size = New System.Drawing.Size(267, 20)
        Me.tagsTextBox.TabIndex = 14
        '
        'tagsLabel
        '
        Me.tagsLabel.AutoSize = True
        Me.tagsLabel.BackColor = System.Drawing.Color.Transparent
        Me.tagsLabel.ForeColor = System.Drawing.Color.Black
        Me.tagsLabel.Location = New System.Drawing.Point(12, 391)
        Me.tagsLabel.Name = "tagsLabel"
        Me.tagsLabel.Size = New System.Drawing.Size(147, 13)
        Me.tagsLabel.TabIndex = 13
        Me.tagsLabel.Text = "Tags (separated by a comma)"
        '
        'postLabel
        '
        Me.postLabel.AutoSize = True
        Me.postLabel.BackColor = System.Drawing.Color.Transparent
        Me.postLabel.ForeColor = System.Drawing.Color.Black
        Me.postLabel.Location = New System.Drawing.Point(12, 48)
        Me.postLabel.Name = "postLabel"
        Me.postLabel.Size = New System.Drawing.Size(227, 13)
        Me.postLabel.TabIndex = 11
        Me.postLabel.Text = "Post (HTML allowed, use </br> for line breaks)"
        '
        'postTextBox
        '
        Me.postTextBox.Location = New System.Drawing.Point(15, 64)
        Me.postTextBox.Multiline = True
        Me.postTextBox.Name = "postTextBox"
        Me.postTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.postTextBox.Size = New System.Drawing.Size(267, 324)
        Me.postTextBox.TabIndex = 12
        '
        'titleTextBox
        '
        Me.titleTextBox.Location = New System.Drawing.Point(15, 25)
        Me.titleTextBox.Name = "titleTextBox"
        Me.titleTextBox.Size = New System.Drawing.Size(267, 20)
        Me.titleTextBox.TabIndex = 10
        '
        'titleLabel
        '
        Me.titleLabel.AutoSize = True
        Me.titleLabel.BackColor = System.Drawing.Color.Transparent
        Me.titleLabel.ForeColor = System.Drawing.Color.Black
        Me.titleLabel.Location = New System.Drawing.Point(12, 9)
        Me.titleLabel.Name = "titleLabel"
        Me.titleLabel.Size = New System.Drawing.Size(73, 13)
        Me.titleLabel.TabIndex = 9
        Me.titleLabel.Text = "Title (optional)"
        '
        'textForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(294, 487)
        Me.Controls.Add(Me.privatePostCheckBox)
        Me.Controls.Add(Me.cancelButton)
        Me.Controls.Add(Me.createButton)
        Me.Controls.Add(Me.tagsTextBox)
        Me.Controls.Add(Me.tagsLabel)
        Me.Controls.Add(Me.postLabel)
        Me.Controls.Add(Me.postTextBox)
        Me.Controls.Add(Me.titleTextBox)
        Me.Controls.Add(Me.titleLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "textForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create New Text Post..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents privatePostCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents cancelButton As System.Windows.Forms.Button
    Friend WithEvents createButton As System.Windows.Forms.Button
    Friend WithEvents tagsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents tagsLabel As System.Windows.Forms.Label
    Friend WithEvents postLabel As System.Windows.Forms.Label
    Friend WithEvents postTextBox As System.Windows.Forms.TextBox
    Friend WithEvents titleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents titleLabel As System.Windows.Forms.Label
End Class
