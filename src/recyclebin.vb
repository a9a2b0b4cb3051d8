Imports System.Runtime.InteropServices

Public Class recyclebin
    ''*****************************************
    '' Declaraciones API
    ''*****************************************
#Region "Declaraciones API: SHQUERYRBINFO"
    ''' <summary>
    ''' These are two 32-bit halves laid out in order. The full value is highPart * 2^32 +
    ''' lowPart, with lowPart read as unsigned.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Structure myLong64
        Public lowPart, highPart As Integer
    End Structure

    ' Devuelve 
    ' 1. Size of the recycle bin in bytes
    ' 2. Number of items in the recycle bin
    <StructLayout(LayoutKind.Sequential)> Structure SHQUERYRBINFO
        ''' <summary>
        ''' Must hold the structure size before the structure is passed to the shell.
        ''' </summary>
        Public cbSize As Integer

        ' tamaño de la papelera
        Public i64Size As myLong64

        ' cantidad de items
        Public i64NumItems As myLong64
    End Structure

    ' Consulta la situación
    Private Declare Auto Function SHQueryRecycleBin Lib "shell32" Alias "SHQueryRecycleBinA" (ByVal pszRootPath As String, ByRef pSHQueryRBInfo As SHQUERYRBINFO) As Integer
#End Region

#Region "Declaraciones API: SHEmptyRecycleBin"
    Private Declare Auto Function SHEmptyRecycleBin Lib "shell32.dll" Alias "SHEmptyRecycleBinA" (ByVal hwnd As IntPtr, _
        ByVal pszRootPath As String, ByVal dwFlags As Integer) As Integer

    ' Update the recycle bin icon
    Private Declare Auto Function SHUpdateRecycleBinIcon Lib "shell32.dll" Alias "SHUpdateRecycleBinIcon" () As Int32

    Public Const SHERB_NOCONFIRMATION As Integer = &H1
    Public Const SHERB_NOPROGRESSUI As Integer = &H2
    Public Const SHERB_NOSOUND As Integer = &H4
#End Region


#Region "Eventos"
    Event DisplayDetails(ByVal intFileCount As Integer)
#End Region
    ''*****************************************
    '' Borrado del recycle bin
    '' (Esto vacía el Recycle)
    ''*****************************************
#Region "Vaciado del recycle bin"
    ' Vaciar el Recycle Bin
    Sub EmptyRecycleBin(ByVal intHandle As IntPtr)
        ' A null root path empties the recycle bins of all drives. Only the confirmation is
        ' suppressed, so the progress window and sound still appear.
        SHEmptyRecycleBin(intHandle, vbNullString, SHERB_NOCONFIRMATION)
        ' Refreshes the desktop icon so it shows the empty state.
        SHUpdateRecycleBinIcon()
    End Sub
#End Region

End Class
