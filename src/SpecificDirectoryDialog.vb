'*******************************************************
'* Purpose: Projeto que mostra um determinado diretório
'*         
'*******************************************
Option Strict On
Option Explicit On 
Imports System.Text
Imports System.Runtime.InteropServices

Public Class SpecificDirectoryDialog
    ''' <summary>
    ''' These are combinable BIF_ flags for ulFlags. The default, FilesAndDirectories, also
    ''' lists files.
    ''' </summary>
    Public Enum BrowseForTypes As Integer
        Computers = &H1000
        Directories = &H1
        FilesAndDirectories = &H4000
        FileSystemAncestors = &H8
    End Enum

    <StructLayout(LayoutKind.Sequential)> _
    Friend Structure BROWSEINFO
        Dim hWndOwner As IntPtr
        Dim pIDLRoot As IntPtr
        Dim pszDisplayName As String
        Dim lpszTitle As String
        Dim ulFlags As Integer
        Dim lpfnCallback As DelegateCallbackProc
        Dim lParam As IntPtr
        Dim iImage As Integer
    End Structure

    Const MAX_PATH As Integer = 260

    Delegate Function DelegateCallbackProc(ByVal hWnd As Integer, ByVal uMsg As Integer, ByVal lParam As Integer, ByVal lpData As IntPtr) As Integer

    Const BFFM_INITIALIZED As Integer = 1
    Const WM_USER As Integer = &H400
    Const BFFM_SETSELECTION As Integer = (WM_USER + 103)

    ' Funcion de windows para mostrar un directorio determinado al abrir el dialogo

    Private Declare Auto Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer
    ' Funcion de windows para eliminar un objeto COM devuelto con "ShBrowseForFolder"
    Private Declare Auto Sub CoTaskMemFree Lib "ole32.dll" (ByVal hMem As IntPtr)
    ' Necesario para modificar una string
    Private Declare Function lstrcat Lib "kernel32.dll" (ByVal lpString1 As String, ByVal lpString2 As String) As IntPtr
    ' Funcion nativa que muestra un dialgo para la selccion de carpetas
    Private Declare Function SHBrowseForFolder Lib "shell32.dll" (ByRef lpbi As BROWSEINFO) As IntPtr
    ' Funcion nativa que devuelve la ruta del folder seleccionado
    Private Declare Function SHGetPathFromIDList Lib "shell32.dll" (ByVal pidList As IntPtr, ByVal lpBuffer As StringBuilder) As Integer

    Dim m_BrowseFor As BrowseForTypes = BrowseForTypes.FilesAndDirectories
    Dim m_Title As String = ""
    Dim m_Selected As String = ""

    Public Property Title() As String
        Get
            Return m_Title
        End Get
        Set(ByVal Value As String)
            ' Rejecting Nothing means lpszTitle always gets a string.
            If Value Is Nothing Then
                Throw New ArgumentNullException()
            End If
            m_Title = Value
        End Set
    End Property

    Public ReadOnly Property Selected() As String
        Get
            Return m_Selected
        End Get
    End Property

    Private Function BrowseCallbackProc(ByVal hWnd As Integer, ByVal uMsg As Integer, ByVal lParam As Integer, ByVal lpData As IntPtr) As Integer
        ' On initialisation, wParam 1 tells the dialog that lParam is a path string. lpData
        ' carries the initial folder pointer stored in bi.lParam.
        If uMsg = BFFM_INITIALIZED Then SendMessage(hWnd, BFFM_SETSELECTION, 1, Marshal.PtrToStringAuto(lpData))
    End Function

    Public Function ShowDialog(ByVal initialFolder As String, ByVal ownerHandle As IntPtr) As Boolean

        Dim bi As New BROWSEINFO
        Dim strInitialDir As IntPtr
        Dim result As IntPtr
        Dim pBuffer As StringBuilder
        Dim blnPicked As Boolean

        ' This memory must stay allocated until SHBrowseForFolder returns, because the
        ' callback reads it then.
        strInitialDir = Marshal.StringToHGlobalAuto(initialFolder)

        bi.hWndOwner = ownerHandle
        bi.lpszTitle = Title
        bi.lpfnCallback = New DelegateCallbackProc(AddressOf BrowseCallbackProc)
        bi.lParam = strInitialDir
        bi.ulFlags = CInt(m_BrowseFor)

        result = SHBrowseForFolder(bi)

        If Not result.Equals(IntPtr.Zero) Then
            'Write the selected directory to the text box.
            pBuffer = New StringBuilder(MAX_PATH)
            ' An item with no file-system path counts as cancelled.
            blnPicked = SHGetPathFromIDList(result, pBuffer) <> 0
            ' When the dialog is cancelled, Selected keeps its previous value.
            If blnPicked Then m_Selected = pBuffer.ToString()
        End If
        Marshal.FreeHGlobal(strInitialDir)
        ' The returned item list is owned by the caller and freed here. Freeing Zero does
        ' nothing.
        Marshal.FreeCoTaskMem(result)

        If Not blnPicked Then
            Return False
        Else
            Return True
        End If
    End Function

End Class
