''' <summary>
''' A user control that shows a help message beside an icon and raises MoreHelpNeeded when the icon
''' is clicked, so the host form can offer further help. SetTipText and SetTipIcon read and write
''' the TipText and TipImage child controls directly. EnableLightTipClick turns the icon's hand
''' cursor and tooltip on or off.
''' </summary>
Public Class TipHelp

    Event MoreHelpNeeded()

    ''' <summary>
    ''' Backs EnableLightTipClick. It only changes the icon's cursor and tooltip, because the click
    ''' handler raises the event whatever its value.
    ''' </summary>
    Dim EnableLightClick As Boolean = False

    <System.ComponentModel.Category("TipHelp"), _
                System.ComponentModel.Description("Message to be display at the help area"), _
                System.ComponentModel.Browsable(True)> _
            Public Property SetTipText() As String
        Get
            Return TipText.Text
        End Get
        Set(ByVal value As String)
            TipText.Text = value
        End Set
    End Property

    <System.ComponentModel.Category("TipIcon"), _
                System.ComponentModel.Description("Icon to be displayed at the left side"), _
                System.ComponentModel.Browsable(True)> _
            Public Property SetTipIcon() As Image
        Get
            Return TipImage.Image
        End Get
        Set(ByVal value As Image)
            TipImage.Image = value
        End Set
    End Property

    <System.ComponentModel.Category("TipIcon"), _
               System.ComponentModel.Description("Icon to be displayed at the left side"), _
               System.ComponentModel.Browsable(True)> _
           Public Property EnableLightTipClick() As Boolean
        Get
            Return EnableLightClick
        End Get
        Set(ByVal value As Boolean)
            EnableLightClick = value
            If value = True Then
                ToolTip.SetToolTip(Me.TipImage, "For more help click here!")
                TipImage.Cursor = Cursors.Hand
            Else
                ' RemoveAll clears every tooltip registered on this ToolTip component, not only
                ' the one set on TipImage.
                ToolTip.RemoveAll()
                TipImage.Cursor = Cursors.Arrow
            End If
        End Set
    End Property


    Private Sub TipImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipImage.Click
        RaiseEvent MoreHelpNeeded()
    End Sub
End Class
