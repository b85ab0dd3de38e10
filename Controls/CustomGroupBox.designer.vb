<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomGroupBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Not components Is Nothing Then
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomGroupBox))
        Me.TL = New System.Windows.Forms.PictureBox()
        Me.TR = New System.Windows.Forms.PictureBox()
        Me.TC = New System.Windows.Forms.PictureBox()
        Me.CL = New System.Windows.Forms.PictureBox()
        Me.BL = New System.Windows.Forms.PictureBox()
        Me.BC = New System.Windows.Forms.PictureBox()
        Me.BR = New System.Windows.Forms.PictureBox()
        Me.CR = New System.Windows.Forms.PictureBox()
        Me.CC = New System.Windows.Forms.PictureBox()
        Me.GroupImage = New System.Windows.Forms.PictureBox()
        Me.GroupBadge = New System.Windows.Forms.PictureBox()
        Me.GroupTitle = New System.Windows.Forms.Label()
        Me.DownButton = New System.Windows.Forms.PictureBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.TL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupBadge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DownButton, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TL
        '
        Me.TL.Image = CType(resources.GetObject("TL.Image"), System.Drawing.Image)
        Me.TL.Location = New System.Drawing.Point(3, 3)
        Me.TL.Name = "TL"
        Me.TL.Size = New System.Drawing.Size(25, 32)
        Me.TL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.TL.TabIndex = 0
        Me.TL.TabStop = False
        Me.TL.Tag = "internal"
        '
        'TR
        '
        Me.TR.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TR.Image = CType(resources.GetObject("TR.Image"), System.Drawing.Image)
        Me.TR.Location = New System.Drawing.Point(121, 3)
        Me.TR.Name = "TR"
        Me.TR.Size = New System.Drawing.Size(25, 32)
        Me.TR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.TR.TabIndex = 1
        Me.TR.TabStop = False
        Me.TR.Tag = "internal"
        '
        'TC
        '
        Me.TC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TC.BackgroundImage = CType(resources.GetObject("TC.BackgroundImage"), System.Drawing.Image)
        Me.TC.Location = New System.Drawing.Point(28, 3)
        Me.TC.Name = "TC"
        Me.TC.Size = New System.Drawing.Size(95, 32)
        Me.TC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TC.TabIndex = 2
        Me.TC.TabStop = False
        Me.TC.Tag = "internal"
        '
        'CL
        '
        Me.CL.BackgroundImage = CType(resources.GetObject("CL.BackgroundImage"), System.Drawing.Image)
        Me.CL.Location = New System.Drawing.Point(3, 35)
        Me.CL.Name = "CL"
        Me.CL.Size = New System.Drawing.Size(26, 101)
        Me.CL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CL.TabIndex = 3
        Me.CL.TabStop = False
        Me.CL.Tag = "internal"
        '
        'BL
        '
        Me.BL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BL.Image = CType(resources.GetObject("BL.Image"), System.Drawing.Image)
        Me.BL.Location = New System.Drawing.Point(3, 134)
        Me.BL.Name = "BL"
        Me.BL.Size = New System.Drawing.Size(25, 13)
        Me.BL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BL.TabIndex = 4
        Me.BL.TabStop = False
        Me.BL.Tag = "internal"
        '
        'BC
        '
        Me.BC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BC.BackgroundImage = CType(resources.GetObject("BC.BackgroundImage"), System.Drawing.Image)
        Me.BC.Location = New System.Drawing.Point(28, 134)
        Me.BC.Name = "BC"
        Me.BC.Size = New System.Drawing.Size(95, 13)
        Me.BC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BC.TabIndex = 5
        Me.BC.TabStop = False
        Me.BC.Tag = "internal"
        '
        'BR
        '
        Me.BR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BR.Image = CType(resources.GetObject("BR.Image"), System.Drawing.Image)
        Me.BR.Location = New System.Drawing.Point(121, 134)
        Me.BR.Name = "BR"
        Me.BR.Size = New System.Drawing.Size(25, 13)
        Me.BR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BR.TabIndex = 6
        Me.BR.TabStop = False
        Me.BR.Tag = "internal"
        '
        'CR
        '
        Me.CR.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CR.BackgroundImage = CType(resources.GetObject("CR.BackgroundImage"), System.Drawing.Image)
        Me.CR.Location = New System.Drawing.Point(121, 35)
        Me.CR.Name = "CR"
        Me.CR.Size = New System.Drawing.Size(25, 101)
        Me.CR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CR.TabIndex = 7
        Me.CR.TabStop = False
        Me.CR.Tag = "internal"
        '
        'CC
        '
        Me.CC.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CC.BackColor = System.Drawing.Color.White
        Me.CC.Location = New System.Drawing.Point(28, 35)
        Me.CC.Name = "CC"
        Me.CC.Size = New System.Drawing.Size(95, 101)
        Me.CC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CC.TabIndex = 8
        Me.CC.TabStop = False
        Me.CC.Tag = "internal"
        '
        'GroupImage
        '
        Me.GroupImage.BackgroundImage = CType(resources.GetObject("GroupImage.BackgroundImage"), System.Drawing.Image)
        Me.GroupImage.Location = New System.Drawing.Point(11, -1)
        Me.GroupImage.Name = "GroupImage"
        Me.GroupImage.Size = New System.Drawing.Size(32, 32)
        Me.GroupImage.TabIndex = 9
        Me.GroupImage.TabStop = False
        Me.GroupImage.Tag = "internal"
        Me.GroupImage.Visible = False
        '
        'GroupBadge
        '
        Me.GroupBadge.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBadge.BackgroundImage = CType(resources.GetObject("GroupBadge.BackgroundImage"), System.Drawing.Image)
        Me.GroupBadge.Location = New System.Drawing.Point(90, -1)
        Me.GroupBadge.Name = "GroupBadge"
        Me.GroupBadge.Size = New System.Drawing.Size(32, 32)
        Me.GroupBadge.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.GroupBadge.TabIndex = 10
        Me.GroupBadge.TabStop = False
        Me.GroupBadge.Tag = "internal"
        '
        'GroupTitle
        '
        Me.GroupTitle.AutoSize = True
        Me.GroupTitle.BackColor = System.Drawing.Color.Transparent
        Me.GroupTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.GroupTitle.ForeColor = System.Drawing.Color.RoyalBlue
        Me.GroupTitle.Location = New System.Drawing.Point(13, 8)
        Me.GroupTitle.Name = "GroupTitle"
        Me.GroupTitle.Size = New System.Drawing.Size(53, 13)
        Me.GroupTitle.TabIndex = 11
        Me.GroupTitle.Tag = "internal"
        Me.GroupTitle.Text = "Title Here"
        '
        'DownButton
        '
        Me.DownButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DownButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DownButton.Image = CType(resources.GetObject("DownButton.Image"), System.Drawing.Image)
        Me.DownButton.Location = New System.Drawing.Point(122, 5)
        Me.DownButton.Name = "DownButton"
        Me.DownButton.Size = New System.Drawing.Size(21, 20)
        Me.DownButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.DownButton.TabIndex = 12
        Me.DownButton.TabStop = False
        Me.DownButton.Tag = "internal"
        Me.DownButton.Visible = False
        '
        'CustomGroupBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.GroupTitle)
        Me.Controls.Add(Me.BR)
        Me.Controls.Add(Me.BC)
        Me.Controls.Add(Me.BL)
        Me.Controls.Add(Me.DownButton)
        Me.Controls.Add(Me.GroupBadge)
        Me.Controls.Add(Me.GroupImage)
        Me.Controls.Add(Me.TR)
        Me.Controls.Add(Me.TL)
        Me.Controls.Add(Me.CR)
        Me.Controls.Add(Me.CL)
        Me.Controls.Add(Me.TC)
        Me.Controls.Add(Me.CC)
        Me.Name = "CustomGroupBox"
        CType(Me.TL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupBadge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DownButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TL As System.Windows.Forms.PictureBox
    Friend WithEvents TR As System.Windows.Forms.PictureBox
    Friend WithEvents TC As System.Windows.Forms.PictureBox
    Friend WithEvents CL As System.Windows.Forms.PictureBox
    Friend WithEvents BL As System.Windows.Forms.PictureBox
    Friend WithEvents BC As System.Windows.Forms.PictureBox
    Friend WithEvents BR As System.Windows.Forms.PictureBox
    Friend WithEvents CR As System.Windows.Forms.PictureBox
    Friend WithEvents CC As System.Windows.Forms.PictureBox
    Friend WithEvents GroupImage As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBadge As System.Windows.Forms.PictureBox
    Friend WithEvents GroupTitle As System.Windows.Forms.Label
    Friend WithEvents DownButton As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip

End Class
