Public Class frmBase

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' StartPosition is Manual, so placement is left to this centering. Any failure leaves the form
    ''' where it is.
    ''' </summary>
    Private Sub frmBase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim objutils As New utils
            objutils.CenterForm(Me)
            objutils = Nothing
        Catch ex As Exception
        End Try
    End Sub
End Class
