''' <summary>
''' The generic folder browser, for a value that is empty, missing or a network path. It is built
''' on Windows Forms' own FolderBrowserDialog.
''' </summary>
Public Class DirectoryDialog
    ''' <summary>
    ''' What the dialog is asked to list. FolderBrowserDialog always lists folders, so the choice
    ''' is only kept.
    ''' </summary>
    Public Enum BrowseForTypes As Integer
        FilesAndDirectories = &H4000
    End Enum

    Dim m_BrowseFor As BrowseForTypes = BrowseForTypes.FilesAndDirectories
    Dim m_Title As String = ""
    Dim m_Selected As String = ""

    Public Property Title() As String
        Get
            Return m_Title
        End Get
        Set(ByVal Value As String)
            m_Title = Value
        End Set
    End Property

    Public Property BrowseFor() As BrowseForTypes
        Get
            Return m_BrowseFor
        End Get
        Set(ByVal Value As BrowseForTypes)
            m_BrowseFor = Value
        End Set
    End Property

    Public ReadOnly Property Selected() As String
        Get
            Return m_Selected
        End Get
    End Property

    ''' <summary>
    ''' Selected changes only when the user picks a folder with OK.
    ''' </summary>
    Public Function ShowDialog(ByVal owner As IWin32Window) As DialogResult
        Dim dlgFolder As New FolderBrowserDialog
        dlgFolder.Description = m_Title
        ShowDialog = dlgFolder.ShowDialog(owner)
        If ShowDialog = DialogResult.OK Then
            m_Selected = dlgFolder.SelectedPath
        End If
        dlgFolder.Dispose()
    End Function

End Class
