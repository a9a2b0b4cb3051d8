' Para borrar los archivos recientes
Imports System.Runtime.InteropServices

Public Class MiscWash
    <DllImportAttribute("shell32.dll", EntryPoint:="SHAddToRecentDocs", _
        CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Sub SHAddToRecentDocs(ByVal uFlags As Integer, _
        <MarshalAsAttribute(UnmanagedType.VBByRefStr)> _
        ByRef pv As String)
    End Sub

    Public Sub New()
    End Sub

    Public Sub DeleteRecentDocs()
        ' Passing a null pv clears the recent documents list.
        SHAddToRecentDocs(2, vbNullString)
    End Sub
End Class
