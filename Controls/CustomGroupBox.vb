''' <summary>
''' A group box user control whose children can be collapsed to a 27-pixel header strip and expanded
''' again, with an optional icon, badge and clickable title in the header. The Designer attribute
''' uses the Windows Forms ParentControlDesigner, so controls can be dropped into it at design time.
''' Resize_EventHandler lays out the named border pieces from the current size, and Minimize_Click
''' and Maximize_Click switch states. Between them, the switches share the saved height and anchor
''' fields and hide or show every child whose Tag is not "internal". Load applies BoxExpanded, and
''' header clicks and state changes surface as the TitleClicked and GroupBoxSizeChanged events.
''' </summary>
<System.ComponentModel.Designer("System.Windows.Forms.Design.ParentControlDesigner, System.Design", GetType(System.ComponentModel.Design.IDesigner))> _
Public Class CustomGroupBox
    ''' <summary>
    ''' Title left offsets, picked by GroupImageChangeVisibility: 20 when an icon is shown and -3
    ''' when it is not.
    ''' </summary>
    Private Const TitleLeftPositionWithIcon As Integer = 20
    Private Const TitleLeftPositionNoIcon As Integer = -3
    Private _HideGroupIconWhenMinimized As Boolean = False
    Private _TitleClickEnable As Boolean = False
    Private _BadgeClickEnable As Boolean = False
    Private _GroupIconClickEnable As Boolean = False
    ''' <summary>
    ''' Height restored on expand, written by Minimize_Click and by any resize above 27, so the
    ''' collapsed strip never overwrites it.
    ''' </summary>
    Private _LastHeight As Integer
    ''' <summary>
    ''' Backs MaximizedHeight and stays 0 unless set, which Maximize_Click reads as not configured.
    ''' </summary>
    Private _ExpandedHeight As Integer
    Private _BoxExpanded As Boolean = True
    ''' <summary>
    ''' Anchor saved at collapse; the default AnchorStyles.None means nothing has been saved yet.
    ''' </summary>
    Private _LastDockStatus As AnchorStyles

    ''' <summary>
    ''' Reports which header part was clicked; the handlers below raise it whether or not the
    ''' matching Enable flag is set.
    ''' </summary>
    Public Event TitleClicked(ByVal TitleControlClicked As TitleControl)
    Public Enum TitleControl
        GroupImage = 1
        GroupBadge = 2
        GroupTitle = 3
    End Enum

    ''' <summary>
    ''' Raised as the last step of each collapse or expand, after sizes and child visibility are
    ''' already updated.
    ''' </summary>
    Public Event GroupBoxSizeChanged(ByVal State As GroupBoxState)
    Public Enum GroupBoxState
        Expanded = 1
        Collapsed = 2
    End Enum

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        components = New System.ComponentModel.Container

        ' Parenting the title to TC with a transparent background makes it draw on top of that
        ' piece instead of on the control surface.
        GroupTitle.Parent = TC
        GroupTitle.BackColor = Color.Transparent
        GroupTitle.Top = 5
        BL.BringToFront()
        BC.BringToFront()
        BR.BringToFront()

    End Sub

    ''' <summary>
    ''' Applies the BoxExpanded value once the control loads, so the state set in the designer takes
    ''' effect at run time.
    ''' </summary>
    Private Sub CustomGroupBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If _BoxExpanded Then
            Maximize_Click(New Object, New System.EventArgs)
        Else
            Minimize_Click(New Object, New System.EventArgs)
        End If
    End Sub

    <System.ComponentModel.Description("Will Set the icon image for the GroupBox (32x32)")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("CustomGroupBox")> _
    Public Property ImageGroup() As Image
        Get
            Return GroupImage.Image
        End Get
        Set(ByVal Value As Image)
            ' A non-null image shows the icon and moves the title right; a null image leaves the
            ' icon's visibility and the title where they are.
            GroupImage.Image = Value
            If Value IsNot Nothing Then
                GroupImage.Visible = True
                ' Set directly because Visible = True raises VisibleChanged only when visibility
                ' actually changes.
                GroupTitle.Left = TitleLeftPositionWithIcon
            End If

        End Set
    End Property

    <System.ComponentModel.Category("CustomGroupBox")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("Will Set the Title for the GroupBox")> _
    Public Property Title() As String
        Get
            Return GroupTitle.Text
        End Get
        Set(ByVal Value As String)
            GroupTitle.Text = Value
        End Set
    End Property

    <System.ComponentModel.Description("Will Set the Badge image for the GroupBox (16x16)")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("CustomGroupBox")> _
    Public Property ImageBadgeGroup() As Image
        Get
            Return GroupBadge.Image
        End Get

        Set(ByVal Value As Image)
            GroupBadge.Image = Value
            Try
                If Value IsNot Nothing Then
                    GroupBadge.Visible = True
                End If
            Catch ex As Exception
            End Try
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("CustomGroupBox")> _
    <System.ComponentModel.Description("Controls if the Icon image will be hidden when group colapses")> _
    Public Property HideGroupIconWhenMinimized() As Boolean
        Get
            Return _HideGroupIconWhenMinimized
        End Get
        Set(ByVal Value As Boolean)
            _HideGroupIconWhenMinimized = Value
        End Set
    End Property

    <System.ComponentModel.Category("CustomGroupBox")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("Enable the events to click on title")> _
    Public Property EnableTitleClick() As Boolean
        Get
            Return _TitleClickEnable
        End Get
        Set(ByVal Value As Boolean)
            ' Only the cursor reflects the flag, showing a hand as a cue that the title is
            ' clickable.
            _TitleClickEnable = Value
            If Value = True Then
                GroupTitle.Cursor = Cursors.Hand
            Else
                GroupTitle.Cursor = Cursors.Arrow
            End If
        End Set
    End Property

    <System.ComponentModel.Category("CustomGroupBox")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("Enable the events to click on Badge")> _
    Public Property EnableBadgeClick() As Boolean
        Get
            Return _BadgeClickEnable
        End Get
        Set(ByVal Value As Boolean)
            _BadgeClickEnable = Value
            If Value = True Then
                GroupBadge.Cursor = Cursors.Hand
            Else
                GroupBadge.Cursor = Cursors.Arrow
            End If
        End Set
    End Property

    <System.ComponentModel.Category("CustomGroupBox")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("Enable the events to click on GroupBox Icon")> _
    Public Property GroupIconClickEnable() As Boolean
        Get
            Return _GroupIconClickEnable
        End Get
        Set(ByVal Value As Boolean)
            _GroupIconClickEnable = Value
            If Value = True Then
                GroupImage.Cursor = Cursors.Hand
            Else
                GroupImage.Cursor = Cursors.Arrow
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("CustomGroupBox")> _
    <System.ComponentModel.Description("Set TipTool for GroupBadge")> _
    Public Property TipToolBadge() As String
        Get
            ' The text lives in the ToolTip component, so reading returns whatever was last set
            ' for that control.
            Return ToolTip.GetToolTip(GroupBadge)

        End Get
        Set(ByVal Value As String)
            ToolTip.SetToolTip(GroupBadge, Value)
        End Set
    End Property

    <System.ComponentModel.Category("CustomGroupBox")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("Set TipTool for GroupTitle")> _
    Public Property TipToolTitle() As String
        Get
            Return ToolTip.GetToolTip(GroupTitle)
        End Get
        Set(ByVal Value As String)
            ToolTip.SetToolTip(GroupTitle, Value)
        End Set
    End Property

    <System.ComponentModel.Category("CustomGroupBox")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("Set TipTool for GroupBadge")> _
    Public Property TipToolGroupIcon() As String
        Get
            Return ToolTip.GetToolTip(GroupImage)

        End Get
        Set(ByVal Value As String)
            ToolTip.SetToolTip(GroupImage, Value)
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("CustomGroupBox")> _
    <System.ComponentModel.Description("Set TipTool for GroupBadge")> _
    Public Property BoxExpanded() As Boolean
        Get
            Return _BoxExpanded
        End Get
        Set(ByVal Value As Boolean)
            ' Takes effect at once by running the same routines as the header buttons, so
            ' GroupBoxSizeChanged is raised from the setter too.
            _BoxExpanded = Value
            If Value = True Then
                Maximize_Click(New Object, New System.EventArgs)
            Else
                Minimize_Click(New Object, New System.EventArgs)
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("CustomGroupBox")> _
    <System.ComponentModel.Description("Set TipTool for GroupBadge")> _
    Public Property MaximizedHeight() As Integer
        Get
            Return _ExpandedHeight
        End Get
        Set(ByVal Value As Integer)
            ' Only stored here; Maximize_Click uses it when the box is expanded from exactly 27
            ' pixels high.
            _ExpandedHeight = Value
        End Set
    End Property

    Private Sub Resize_EventHandler(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Layout is suspended so the many position changes below are applied as one pass.
        SuspendLayout()
        ' Right-side pieces share one left edge; for a width of 200 and a TR width of 10, all
        ' three sit at x = 190.
        TR.Left = Me.Width - TR.Width
        CR.Left = TR.Left
        BR.Left = TR.Left
        TC.Width = Me.Width - CR.Width
        BC.Width = TC.Width
        ' Vertical pieces span the height minus the bottom piece and a further 20 pixels, the
        ' constant's value.
        CR.Height = Me.Height - BR.Height - TitleLeftPositionWithIcon
        CL.Height = CR.Height
        CC.Width = TC.Width
        CC.Height = CR.Height
        BL.Top = Me.Height - BL.Height
        BC.Top = BL.Top
        BR.Top = BL.Top
        GroupBadge.Left = Me.Width - GroupBadge.Width - TR.Width
        DownButton.Left = Me.Width - DownButton.Width - 3
        ' During a collapse the height drops to 27, which fails this test, so the pre-collapse
        ' height saved in _LastHeight survives.
        If Me.Height > 27 Then _LastHeight = Me.Height
        ResumeLayout()
    End Sub

    Private Sub AddingControls(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' User controls are brought in front of the border pieces; with a late-bound comparison, a
        ' child whose Tag is Nothing counts as not "internal".
        If e.Control.Tag <> "internal" Then
            e.Control.BringToFront()
        End If

    End Sub

    Private Sub GroupTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupTitle.Click
        RaiseEvent TitleClicked(TitleControl.GroupTitle)
    End Sub

    Private Sub GroupImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupImage.Click
        RaiseEvent TitleClicked(TitleControl.GroupImage)
    End Sub

    Private Sub GroupBadge_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBadge.Click
        RaiseEvent TitleClicked(TitleControl.GroupBadge)
    End Sub

    Private Sub Maximize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DownButton.Click
        'Restore last DockStatus
        If _LastDockStatus = AnchorStyles.None Then
            _LastDockStatus = Me.Anchor
        End If
        Me.Anchor = _LastDockStatus

        ' An exact height of 27 is the collapsed strip, so MaximizedHeight is used instead. If
        ' MaximizedHeight was never set, it is 0, and the height from before collapsing is kept.
        If Me.Height = 27 And _ExpandedHeight > 0 Then
            _LastHeight = _ExpandedHeight
        End If

        ' For example, collapsing from 150 stores 150, so expanding returns to 150 unless the 27
        ' rule above substitutes MaximizedHeight.
        Me.Height = _LastHeight
        DownButton.Visible = False
        GroupImage.Visible = True
        ' Reverses Minimize_Click sending these pieces to the back.
        BL.BringToFront()
        BC.BringToFront()
        BR.BringToFront()
        Dim myControl
        ' Every non-internal child is shown and raised above the border, regardless of its
        ' visibility before collapsing.
        For Each myControl In Controls
            If myControl.tag <> "internal" Then
                myControl.Visible = True
                myControl.BringToFront()
            End If
        Next
        RaiseEvent GroupBoxSizeChanged(GroupBoxState.Expanded)
    End Sub

    ''' <summary>
    ''' Also reached through the BoxExpanded setter and Load, not only through TR's Click event.
    ''' </summary>
    Private Sub Minimize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TR.Click
        'Change Level
        BL.SendToBack()
        BC.SendToBack()
        BR.SendToBack()

        'Changes Size
        _LastDockStatus = Me.Anchor
        ' Dropping the Bottom anchor keeps the parent's resizing from stretching the 27-pixel
        ' strip.
        Me.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        ' Calling this twice in a row stores 27, which is the case Maximize_Click covers with
        ' MaximizedHeight.
        _LastHeight = Me.Height
        Me.Height = 27
        DownButton.Visible = True
        ' Changing visibility here fires GroupImageChangeVisibility, which moves the title to
        ' match.
        GroupImage.Visible = Not _HideGroupIconWhenMinimized
        Dim myControl
        For Each myControl In Controls
            If myControl.tag <> "internal" Then
                myControl.Visible = False
            End If
        Next
        RaiseEvent GroupBoxSizeChanged(GroupBoxState.Collapsed)
    End Sub

    Private Sub GroupImageChangeVisibility() Handles GroupImage.VisibleChanged
        ' The title sits right of the icon only when an image exists and the icon is visible;
        ' otherwise it moves left to -3.
        If GroupImage.Image IsNot Nothing And GroupImage.Visible Then
            GroupTitle.Left = TitleLeftPositionWithIcon
        Else
            GroupTitle.Left = TitleLeftPositionNoIcon
        End If

    End Sub
End Class
