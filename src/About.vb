Public Class About

    Private mail, hp As String

    ''' <summary>
    ''' Shows the program version, copyright, support mail address and home page, scaled by the
    ''' main window's view factor f.
    ''' </summary>
    Public Sub New(ByVal version As String, ByVal copyright As String, ByVal mail As String, ByVal hp As String, ByVal f As Single)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.mail = mail
        Me.hp = hp
        Label2.Text = "Version " + version
        Label3.Text = copyright
        LinkLabel1.Text = mail.Replace("mailto:", "")
        LinkLabel2.Text = hp
        Me.Scale(New SizeF(f, f))
        For Each ctrl As Control In Controls
            ctrl.Font = New Font(ctrl.Font.FontFamily, f * ctrl.Font.Size, ctrl.Font.Style)
        Next ctrl
    End Sub

    Private Sub mailLink(ByVal sender As System.Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start(mail)
    End Sub

    Private Sub homeLink(ByVal sender As System.Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Process.Start(hp)
    End Sub

End Class
