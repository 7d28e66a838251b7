''' <summary>
''' The base of a plug-in's property pages. DialogList sets DialogTitle when a page is added, and
''' calls UpdateDisplay on every page when the displays are refreshed.
''' </summary>
Public MustInherit Class ASPropertyPageBase
    Inherits System.Windows.Forms.UserControl

    Private m_DialogTitle As Integer

    ''' <summary>
    ''' The GUI string number of the page's title.
    ''' </summary>
    Public Property DialogTitle() As Integer
        Get
            Return m_DialogTitle
        End Get
        Set(ByVal Value As Integer)
            m_DialogTitle = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows the page's current values in its controls.
    ''' </summary>
    Public MustOverride Sub UpdateDisplay()
End Class
