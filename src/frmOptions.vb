''' <summary>
''' The options dialog: the Settings, License and About pages, one tab each.
''' </summary>
Public Class frmOptions

    ''' <summary>
    ''' Only the dialog's own window icon changes; no page takes the icon.
    ''' </summary>
    Public WriteOnly Property ProductIcon() As Icon
        Set(ByVal value As Icon)
            Me.Icon = value
        End Set
    End Property

    ''' <summary>
    ''' The product sets both the window title and the About page, so the two match after each set.
    ''' </summary>
    Public WriteOnly Property Product() As String
        Set(ByVal value As String)
            Me.Text = value
            UcOptionsAbout.Product = value
        End Set
    End Property

    ''' <summary>
    ''' The version reaches only the About page, not the window title.
    ''' </summary>
    Public WriteOnly Property Version() As String
        Set(ByVal value As String)
            UcOptionsAbout.Version = value
        End Set
    End Property

    ''' <summary>
    ''' False hides the License page's user name and password fields.
    ''' </summary>
    Public WriteOnly Property Subscription() As Boolean
        Set(ByVal value As Boolean)
            ' All four login controls switch together. The component test hides them, shows the
            ' dialog, and then turns them on again on the live License tab.
            UcOptionsLicense.LabelUsername.Visible = value
            UcOptionsLicense.TextBoxUsername.Visible = value
            UcOptionsLicense.LabelPassword.Visible = value
            UcOptionsLicense.TextBoxPassword.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' This and the three properties below keep no copy here. Each get reads the Settings page as
    ''' it stands, so an edit typed into its controls is what the caller reads back.
    ''' </summary>
    Public Property Presentation() As String
        Get
            Return UcOptionsSettings.Presentation
        End Get
        Set(ByVal value As String)
            UcOptionsSettings.Presentation = value
        End Set
    End Property

    Public Property EndOnKeyboard() As Boolean
        Get
            Return UcOptionsSettings.EndOnKeyboard
        End Get
        Set(ByVal value As Boolean)
            UcOptionsSettings.EndOnKeyboard = value
        End Set
    End Property

    Public Property EndOnMouse() As Boolean
        Get
            Return UcOptionsSettings.EndOnMouse
        End Get
        Set(ByVal value As Boolean)
            UcOptionsSettings.EndOnMouse = value
        End Set
    End Property

    ''' <summary>
    ''' The Settings page gives back only AsFullPowerPoint or AsPowerPointViewer, so setting
    ''' AsProcess reads back as AsPowerPointViewer.
    ''' </summary>
    Public Property StartMode() As MessagePoint.enumStartMode
        Get
            Return UcOptionsSettings.StartMode
        End Get
        Set(ByVal value As MessagePoint.enumStartMode)
            UcOptionsSettings.StartMode = value
        End Set
    End Property

    ''' <summary>
    ''' The License page is filled when the form loads, on its first Show, not when the dialog is
    ''' constructed.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UcOptionsLicense.SetInfo()
    End Sub

End Class
