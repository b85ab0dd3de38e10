<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TipHelp
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TipHelp))
        Me.TipText = New System.Windows.Forms.Label
        Me.TipImage = New System.Windows.Forms.PictureBox
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.TipImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TipText
        '
        Me.TipText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TipText.BackColor = System.Drawing.Color.Transparent
        Me.TipText.Location = New System.Drawing.Point(40, 5)
        Me.TipText.Name = "TipText"
        Me.TipText.Size = New System.Drawing.Size(368, 227)
        Me.TipText.TabIndex = 23
        Me.TipText.Text = resources.GetString("TipText.Text")
        '
        'TipImage
        '
        Me.TipImage.BackColor = System.Drawing.Color.Transparent
        Me.TipImage.Image = CType(resources.GetObject("TipImage.Image"), System.Drawing.Image)
        Me.TipImage.Location = New System.Drawing.Point(3, 3)
        Me.TipImage.Name = "TipImage"
        Me.TipImage.Size = New System.Drawing.Size(32, 32)
        Me.TipImage.TabIndex = 22
        Me.TipImage.TabStop = False
        '
        'TipHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TipText)
        Me.Controls.Add(Me.TipImage)
        Me.Name = "TipHelp"
        Me.Size = New System.Drawing.Size(411, 237)
        CType(Me.TipImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TipText As System.Windows.Forms.Label
    Friend WithEvents TipImage As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip

End Class
