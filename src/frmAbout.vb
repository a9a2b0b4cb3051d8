''' <summary>
''' Shows the About dialog. The web and mail links open through Process.Start, which hands the URL
''' or mailto address to the system's default handler. On load, the form passes itself to
''' utils.CenterForm, and any exception from that call is swallowed so the dialog still opens.
''' </summary>
Public Class frmAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub lnkWeb_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWeb.LinkClicked
        lnkWeb.LinkVisited = True
        System.Diagnostics.Process.Start("http://www.vendor.example")
    End Sub

    Private Sub lnkMail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMail.LinkClicked
        System.Diagnostics.Process.Start("mailto:support@vendor.example")
    End Sub


    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim utl As New utils
            utl.CenterForm(Me)
            utl = Nothing
        Catch ex As Exception

        End Try
    End Sub
End Class
