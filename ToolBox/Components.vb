' Wraps one shared TaskBarNotifier popup behind simple properties. Callers set the title, content,
' delays and click flags first, then call ShowPopUp (or ShowDefaultPopUp) to push those values
' into the notifier and show it. The picture methods and ShowDefaultPopUp change the notifier's
' bitmaps and layout rectangles, which stay in place for later ShowPopUp calls. Clicks on the
' notifier's text come back through the Notifier_TextClick handler and are re-raised as this
' class's own TextClick event.
Imports System
Imports System.ComponentModel

Public Class Components
    ''' <summary>
    ''' A single notifier per instance, declared WithEvents so the Handles clauses below receive its
    ''' click events; every popup this instance shows reuses it.
    ''' </summary>
    Private WithEvents Notifier As New TaskBarNotifier
    ''' <summary>
    ''' Raised only from Notifier_TextClick, with this Components object as the sender.
    ''' </summary>
    Public Event TextClick(ByVal sender As Object, ByVal e As EventArgs)

#Region "Component Dims"
    Private _Label1 As String
    Private _Label2 As String
    Private _Email As String
    Private _MFPicture As Boolean = True
    Private _Icon As Icon

    'PopUp Dims
    Private _BoxTitle As String = ""
    Private _BoxContent As String = ""
    ''' <summary>
    ''' Default timings passed unchanged as the last three arguments of Notifier.Show, for example
    ''' Show(title, content, 500, 2500, 500) if the delay properties are never set.
    ''' </summary>
    Private _BoxDelayShowing As Integer = 500
    Private _BoxDelayStaying As Integer = 2500
    Private _BoxDelayHiding As Integer = 500
    Private _BoxCloseClickable As Boolean = True
    Private _BoxTitleClickable As Boolean = False
    Private _BoxContentClickable As Boolean = False
    Private _BoxSelectionRectangle As Boolean = True
    Private _BoxKeepVisibleOnMouseOver As Boolean = True
    Private _BoxReShowOnMouseOver As Boolean = False
    ''' <summary>
    ''' Copied to Notifier.TextClickEnabled in ShowPopUp and exposed through the TextClickEnabled
    ''' property.
    ''' </summary>
    Private _bTextClickEnabled As Boolean = False
#End Region

    Public Sub New()
        MyBase.New()
        ' Runs on every construction, so visual styles are enabled before the notifier is used.
        Application.EnableVisualStyles()
    End Sub

    Public Sub ChangeClosePicture(ByVal NewPic As Drawing.Bitmap, ByVal X As Integer, ByVal Y As Integer)
        ' X and Y become the close bitmap's position, and pure magenta is the colour argument, the
        ' same one ShowDefaultPopUp uses.
        Notifier.SetCloseBitmap(NewPic, Color.FromArgb(255, 0, 255), New Point(X, Y))
    End Sub

    Public Sub ChangePopUpPicture(ByVal NewPic As Drawing.Bitmap, ByVal TitleRectangle As Rectangle, ByVal Textrectangle As Rectangle)
        Notifier.SetBackgroundBitmap(NewPic, Color.FromArgb(255, 0, 255))
        ' Both rectangles stay on the notifier until replaced, so later ShowPopUp calls keep this
        ' layout.
        Notifier.TitleRectangle = TitleRectangle
        Notifier.TextRectangle = Textrectangle
    End Sub

    Public Sub ShowHelpMsg()
    End Sub

    Public Property SetLabel1() As String
        Get
            Return _Label1
        End Get
        Set(ByVal Value As String)
            _Label1 = Value
        End Set
    End Property

    Public Property SetLabel2() As String
        Get
            Return _Label2
        End Get
        Set(ByVal Value As String)
            _Label2 = Value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal Value As String)
            _Email = Value
        End Set
    End Property

    Public Property MFPicture() As Boolean
        Get
            Return _MFPicture
        End Get
        Set(ByVal Value As Boolean)
            _MFPicture = Value
        End Set
    End Property

    Public Function Icon(ByVal Name As String) As System.Drawing.Bitmap
    End Function

    Private Sub Notifier_CloseButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Notifier.CloseButtonClick
        Dim tbnSender As TaskBarNotifier = CType(sender, TaskBarNotifier)
        If tbnSender.Equals(Notifier) Then
        End If
    End Sub

    Private Sub Notifier_TitleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Notifier.TitleClick
        Dim tbnSender As TaskBarNotifier = CType(sender, TaskBarNotifier)
        If tbnSender.Equals(Notifier) Then
            MsgBox("TaskBarNotifier 1: Title was clicked")
        End If
    End Sub

    Private Sub Notifier_TextClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Notifier.TextClick
        Dim tbnSender As TaskBarNotifier = CType(sender, TaskBarNotifier)
        If tbnSender.Equals(Notifier) Then
            ' The notifier is not passed on as the sender, so subscribers see this Components
            ' object instead.
            RaiseEvent TextClick(Me, New EventArgs)
        End If
    End Sub


    Protected Function GetEmbeddedResourceStream(ByVal ResourceName As String) As IO.Stream
        ' Assigning to the function name sets the return value. The name must be the full manifest
        ' resource name, and GetManifestResourceStream returns Nothing when no resource matches.
        GetEmbeddedResourceStream = _
                Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(ResourceName)
    End Function

    ''' <summary>
    ''' The Bitmap(Type, String) constructor loads skin.bmp and close.bmp as embedded resources
    ''' scoped to this type's namespace. The fixed coordinates place the close button at (280, 57),
    ''' the title at x 150 to 275, and the text at x 75 to 290, y 92 to 147.
    ''' </summary>
    Public Sub ShowDefaultPopUp()
        'Puts a image into the bg of the popup
        Notifier.SetBackgroundBitmap(New Bitmap(Me.GetType(), "skin.bmp"), Color.FromArgb(255, 0, 255))
        'Close button of the popup
        Notifier.SetCloseBitmap(New Bitmap(Me.GetType(), "close.bmp"), Color.FromArgb(255, 0, 255), New Point(280, 57))
        'Cordinats for the top of the popup 
        Notifier.TitleRectangle = New Rectangle(150, 57, 125, 28)
        'Cordinants for the text itself inside the popup
        Notifier.TextRectangle = New Rectangle(75, 92, 215, 55)
        'Shows the default and set popup
        Me.ShowPopUp()
    End Sub

    Public Sub ShowPopUp()
        With Notifier
            If _BoxTitle.Length = 0 OrElse _BoxContent.Length = 0 Then
            End If
            .CloseButtonClickEnabled = _BoxCloseClickable
            .TitleClickEnabled = _BoxTitleClickable
            .TextClickEnabled = _BoxContentClickable
            .DrawTextFocusRect = _BoxSelectionRectangle
            .KeepVisibleOnMouseOver = _BoxKeepVisibleOnMouseOver
            .ReShowOnMouseOver = _BoxReShowOnMouseOver
            .TextClickEnabled = _bTextClickEnabled
            ' Uses whatever property values are set at call time, so the properties have to be
            ' assigned before this call.
            .Show(_BoxTitle, _BoxContent, _BoxDelayShowing, _BoxDelayStaying, _BoxDelayHiding)
        End With
    End Sub

    Public Property PopUpTitle() As String
        Get
            Return _BoxTitle
        End Get
        Set(ByVal Value As String)
            _BoxTitle = Value
        End Set
    End Property

    Public Property PopUpContent() As String
        Get
            Return _BoxContent
        End Get
        Set(ByVal Value As String)
            _BoxContent = Value
        End Set
    End Property

    ''' <summary>
    ''' The delay is stored as an Integer and converted to and from String. CInt("1500") stores
    ''' 1500, CInt("2.5") rounds to 2, and a non-numeric string throws InvalidCastException.
    ''' </summary>
    Public Property PopUpShowDelay() As String
        Get
            Return _BoxDelayShowing
        End Get
        Set(ByVal Value As String)
            _BoxDelayShowing = CInt(Value)
        End Set
    End Property

    Public Property PopUpStayDelay() As String
        Get
            Return _BoxDelayStaying
        End Get
        Set(ByVal Value As String)
            _BoxDelayStaying = CInt(Value)
        End Set
    End Property

    Public Property PopUpHideDelay() As String
        Get
            Return _BoxDelayHiding
        End Get
        Set(ByVal Value As String)
            _BoxDelayHiding = CInt(Value)
        End Set
    End Property

    Public Property TextClickEnabled() As Boolean
        Get
            Return _bTextClickEnabled
        End Get
        Set(ByVal Value As Boolean)
            _bTextClickEnabled = Value
        End Set
    End Property
End Class
