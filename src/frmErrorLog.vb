''' <summary>
''' Shows the error log of the last run. frmAppRun fills txtError before showing it.
''' </summary>
Public Class frmErrorLog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        FormsCollection.Forms.Add(Me)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmErrorLog_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        FormsCollection.Forms.Remove(Me)
    End Sub
End Class
