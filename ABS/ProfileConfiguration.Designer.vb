<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProfileConfiguration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProfileConfiguration))
        Me.Save = New System.Windows.Forms.Button
        Me.Cancel = New System.Windows.Forms.Button
        Me.Run = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.ConfigurationScreen = New ConfigurationUI.ConfigurationUI
        Me.SuspendLayout()
        '
        'Save
        '
        Me.Save.Location = New System.Drawing.Point(546, 317)
        Me.Save.Name = "Save"
        Me.Save.Size = New System.Drawing.Size(117, 23)
        Me.Save.TabIndex = 1
        Me.Save.Text = "Save"
        Me.Save.UseVisualStyleBackColor = True
        '
        'Cancel
        '
        Me.Cancel.Location = New System.Drawing.Point(423, 317)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(117, 23)
        Me.Cancel.TabIndex = 2
        Me.Cancel.Text = "Cancel"
        Me.Cancel.UseVisualStyleBackColor = True
        '
        'Run
        '
        Me.Run.Location = New System.Drawing.Point(0, 317)
        Me.Run.Name = "Run"
        Me.Run.Size = New System.Drawing.Size(117, 23)
        Me.Run.TabIndex = 3
        Me.Run.Text = "Run"
        Me.Run.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(423, 363)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(117, 23)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ConfigurationScreen
        '
        Me.ConfigurationScreen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ConfigurationScreen.Location = New System.Drawing.Point(0, 0)
        Me.ConfigurationScreen.Name = "ConfigurationScreen"
        Me.ConfigurationScreen.Size = New System.Drawing.Size(663, 311)
        Me.ConfigurationScreen.TabIndex = 0
        '
        'ProfileConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(664, 343)
        Me.Controls.Add(Me.Run)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.Save)
        Me.Controls.Add(Me.ConfigurationScreen)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProfileConfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Backup Profile Configuration"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ConfigurationScreen As ConfigurationUI.ConfigurationUI
    Friend WithEvents Save As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents Run As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
