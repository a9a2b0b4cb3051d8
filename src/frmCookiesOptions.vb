Public Class frmCookiesOptions

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        'Added in the Form Collections.
        FormsCollection.Forms.Add(Me)
    End Sub

    Private WithEvents objclsIEWash As iewash

    ''' <summary>
    ''' Rebuilds Common.SelectedCookies as a new array, leaving SavedData's snapshot untouched. Each
    ''' pass grows the array one past the last item, and the final ReDim trims that spare slot. For
    ''' example, 3 items grow it to indices 0 to 3, which is trimmed to 0 to 2. With no items, a
    ''' single "" element remains.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            Dim intLoop As Integer
            ReDim Common.SelectedCookies(0)
            For intLoop = 0 To Me.lvwSelected.Items.Count - 1
                Common.SelectedCookies(intLoop) = lvwSelected.Items(intLoop).Text
                ReDim Preserve Common.SelectedCookies(intLoop + 1)
            Next
            If lvwSelected.Items.Count > 0 Then
                ReDim Preserve Common.SelectedCookies(lvwSelected.Items.Count - 1)
            Else
                Common.SelectedCookies(0) = ""
            End If
        Catch ex As Exception
            MessageBox.Show("Error occured while verifying changes made in the current session.", "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.None)
        Finally
            Close()
        End Try
    End Sub

    Private Sub frmCookiesOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The single column spans the list width less 4 pixels.
            lvwAvailable.Columns.Item(0).Width = lvwAvailable.Width - 4
            lvwSelected.Columns.Item(0).Width = lvwSelected.Width - 4
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MoveToSelectedListView(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click, lvwAvailable.DoubleClick
        Try
            Dim litem As ListViewItem      'Loop through Listview 2 to check if item is already present.
            If lvwAvailable.SelectedItems.Count > 0 Then                        'ATLEAST 1 ITEM HAS BEEN SELECTED. 
                For Each litem In lvwAvailable.SelectedItems
                    ' Exact text match keeps duplicates out of the selected list.
                    If Not FoundSelectedItem(litem.Text) Then       'Check if item has already been shifted to the 2nd Listview 
                        lvwSelected.Items.Add(litem.Text)
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("Error occured while moving the record.", "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.None)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Dim intLoop As Integer
            ' Discards edits by reloading the last confirmed selection.
            lvwSelected.Items.Clear()           'Clear listview to maintain state from the common.vb variable...
            If Not Common.SelectedCookies Is Nothing Then
                ' The single "" that OK leaves for an empty selection is no cookie.
                For intLoop = 0 To UBound(Common.SelectedCookies)
                    If Common.SelectedCookies(intLoop) <> "" Then lvwSelected.Items.Add(Common.SelectedCookies(intLoop))
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("Error occured while verifying changes made in the current session.", "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.None)
        Finally
            ' Hidden rather than closed, so the form stays in FormsCollection.
            Me.Hide()
        End Try
    End Sub

    Private Sub RemoveFromSelectedListView(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSelected.DoubleClick, btnRemove.Click
        Try
            Dim lItem As ListViewItem
            If lvwSelected.SelectedItems.Count > 0 Then
                For Each lItem In lvwSelected.SelectedItems
                    lvwSelected.Items(lItem.Index).Remove()
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("Error occured while removing items.", "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.None)
        End Try
    End Sub

    Private Sub frmCookiesOptions_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        FormsCollection.Forms.Remove(Me)
    End Sub

    ''' <summary>
    ''' Fills both lists before the form is shown. Returns False if reading cookies throws, leaving
    ''' lvwAvailable empty.
    ''' </summary>
    Public Function PopulateCookies() As Boolean            'Function added so that the form can be shown after population and 
        'is then placed at the top of zorder.
        objclsIEWash = New iewash
        Dim intLoop As Integer                                              'Form so it wont "sink" behind the other windows and forgotten.
        ' Each call creates a new iewash and attaches DisplayDetails to it.
        AddHandler objclsIEWash.DisplayDetails, AddressOf DisplayDetails
        lvwAvailable.Items.Clear()
        Try
            objclsIEWash.IEWasher("Display-Cookie")
        Catch ex As Exception
            Return False
        End Try
        If lvwAvailable.Items.Count > 0 Then
            lvwAvailable.Items(0).Selected = True
        End If
        lvwSelected.Items.Clear()
        If Not Common.SelectedCookies Is Nothing Then               'Count > 1 comparision depreciated for V2 of the cookie config.
            'i.e. if atleast 1 item has been selected..
            For intLoop = 0 To UBound(Common.SelectedCookies)
                If Common.SelectedCookies(intLoop) <> "" Then lvwSelected.Items.Add(Common.SelectedCookies(intLoop))
            Next
        End If
        Return True
    End Function

    Private Sub DisplayDetails(ByVal strFileName As String)
        ' Only messages starting with "Cookie:" are listed, with those 7 characters removed. For
        ' example, "Cookie:abc" becomes "abc".
        If strFileName.Substring(0, 7) = "Cookie:" Then
            lvwAvailable.Items.Add(strFileName.Substring(7))
        End If
    End Sub

    Private Function FoundSelectedItem(ByVal strText As String) As Boolean
        'Determines if a particular Cookie has already been put to the 2nd listview box.
        Dim intLoop As Integer
        For intLoop = 0 To Me.lvwSelected.Items.Count - 1
            If Me.lvwSelected.Items(intLoop).Text = strText Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
