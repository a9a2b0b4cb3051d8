Imports Microsoft.Win32
Imports System.IO
Imports System.Runtime.InteropServices

Public Class utils
    ''*****************************************
    '' Eventos para mostrar información
    ''*****************************************
#Region "Eventos"
    Event DisplayDetails(ByVal strFileName As String)
#End Region

    ''*****************************************
    '' Borrado de archivos
    ''*****************************************
#Region "Borrado de archivos"
    ''*****************************************
    '' Borra el contenido de un directorio y
    '' Es llamada repetidamente para un directorio completo
    ''*****************************************
    Sub DeleteFilesFolders(ByVal strSourcePath As String)
        Dim bytAttributes As FileAttributes

        ' A path that is not an existing directory is treated as a single file. If no such
        ' file exists either, nothing happens and no event is raised.
        Dim dirInfo As New DirectoryInfo(strSourcePath)
        Dim fiTmp As FileInfo

        If dirInfo.Exists = False Then
            ' Borra los archivos de un directorio 
            Try

                fiTmp = New FileInfo(strSourcePath)
                If fiTmp.Exists Then
                    ' Guarda los atributos actuales
                    bytAttributes = fiTmp.Attributes
                    ' Elimina los atributos de la carpeta
                    fiTmp.Attributes = FileAttributes.Normal
                    fiTmp.Delete()
                    RaiseEvent DisplayDetails(fiTmp.Name)
                End If

            Catch oEx As Exception
                ' Si almacenó el valor original del atributo del archivo
                ' Restaura el valor original en la carpeta
                RestoreAttributes(fiTmp, bytAttributes)
            End Try
        Else
            Dim bytTmpAttributes As FileAttributes
            ' Borra los subdirectorios
            Dim dirSub As DirectoryInfo
            Dim adirSub() As DirectoryInfo = dirInfo.GetDirectories

            For Each dirSub In adirSub
                Try
                    ' Almacena el valor actual de los atributos del directorio
                    bytTmpAttributes = dirSub.Attributes

                    ' Elimina los atributos del directorio
                    dirSub.Attributes = FileAttributes.Normal
                    ' Recursing first clears the read-only flags of everything below this
                    ' folder. Without that, the recursive Delete(True) could fail on read-only
                    ' files.
                    DeleteFilesFolders(strSourcePath & "\" & dirSub.ToString())

                    ' This line is reached only if the recursion returned, so any failure here
                    ' leaves the subfolder in place and goes to the Catch.
                    dirSub.Delete(True)
                    ' DisplayDetails is raised only after a successful delete, and it reports
                    ' the short name, not the full path.
                    RaiseEvent DisplayDetails(dirSub.Name)
                Catch oEx As Exception
                    ' Si se borra el directorio verifica sus atributos originales
                    RestoreAttributes(dirSub, bytTmpAttributes)
                End Try
            Next

            ' Borra los archivos del folder
            Dim fl As FileInfo

            ' Files are handled after subfolders. The folder passed in is emptied but never
            ' deleted itself.
            For Each fl In dirInfo.GetFiles
                Try
                    ' Guarda los atributos actuales
                    bytAttributes = fl.Attributes
                    ' Elimina los atributos de la carpeta
                    fl.Attributes = FileAttributes.Normal
                    fl.Delete()
                    RaiseEvent DisplayDetails(fl.Name)
                Catch oEx As Exception
                    ' Si almacenó el valor original del atributo del archivo
                    ' Restaura el valor original en la carpeta
                    RestoreAttributes(fl, bytAttributes)
                End Try
            Next
        End If
    End Sub

    ' Para limpiar archivos del sistema
    Sub DeleteSystemFilesFolders(ByVal strSourcePath As String, ByVal strType As String)

        Dim dirInfo As New DirectoryInfo(strSourcePath)
        ' The folder's own attributes are saved before clearing, so they can be put back at
        ' the end.
        Dim DirAttr As FileAttributes = dirInfo.Attributes
        Dim bytAttributes As FileAttributes

        '' Limpiar atributos...
        dirInfo.Attributes = FileAttributes.Normal
        ' Borra los subdirectorios
        Dim dirSub As DirectoryInfo
        Dim bytTmpAttributes As FileAttributes

        Dim adirSub() As DirectoryInfo = dirInfo.GetDirectories

        ' If GetDirectories throws, the exception leaves this method and the folder keeps the
        ' Normal attribute.
        For Each dirSub In adirSub
            Try
                ' Almacena el valor actual de los atributos del directorio
                bytTmpAttributes = dirSub.Attributes

                ' Elimina los atributos del directorio
                dirSub.Attributes = FileAttributes.Normal
                ' The same strType goes down every level, so cookie entries in nested
                ' temporary folders are kept as well.
                DeleteSystemFilesFolders(strSourcePath & "\" & dirSub.ToString(), strType)

                dirSub.Delete(True)
                RaiseEvent DisplayDetails(dirSub.Name)
            Catch oEx As Exception
                ' Si se borra el directorio verifica sus atributos originales
                RestoreAttributes(dirSub, bytTmpAttributes)
            End Try
        Next
        ' Borra los archivos del folder
        Dim fl As FileInfo

        For Each fl In dirInfo.GetFiles


            ' The cookie check is ordinal and case-sensitive. It applies only when strType is
            ' exactly "Temp".
            Try
                ' No borra los ficheros de cookies si se pide limpiar temporales
                ' (xa q son ficheros protegidos... )
                If strType = "Temp" AndAlso fl.Name.StartsWith("Cookie:", StringComparison.Ordinal) Then Continue For
                ' Guarda los atributos actuales
                bytAttributes = fl.Attributes

                ' Elimina los atributos de la carpeta
                fl.Attributes = FileAttributes.Normal
                fl.Delete()
                RaiseEvent DisplayDetails(fl.Name)
            Catch oEx As Exception
                ' Si almacenó el valor original del atributo del archivo
                ' Restaura el valor original en la carpeta
                RestoreAttributes(fl, bytAttributes)
            End Try
        Next
        '' Ver si se restauran los atributos...
        dirInfo.Attributes = DirAttr
    End Sub

    ' Puts back the attributes saved before a failed delete. When they cannot be changed
    ' either, there is nothing to restore and the wash goes on.
    Private Sub RestoreAttributes(ByVal fsiEntry As FileSystemInfo, ByVal bytAttributes As FileAttributes)
        Try
            fsiEntry.Attributes = bytAttributes
        Catch oEx As Exception
        End Try
    End Sub
#End Region

    ''*****************************************
    '' Borrado del registro
    ''*****************************************
#Region "Borrado de registro"
    Sub DeleteRegistryValues(ByVal strValue As String)
        Dim rgyKey As RegistryKey

        ' strValue is "HIVE\subkey path\name", e.g. "HKEY_CURRENT_USER\Software\X\Name" gives
        ' hive "HKEY_CURRENT_USER", key "Software\X" and endKey "Name". With fewer than two
        ' backslashes, Substring gets a negative length and throws.
        Dim hive As String = strValue.Substring(0, InStr(strValue, "\") - 1)
        Dim key As String = strValue.Substring(Trim(hive).Length + 1)
        key = key.Substring(0, InStrRev(key, "\") - 1)
        ' InStrRev is 1-based, so its result is the 0-based index just past the last
        ' backslash.
        Dim endKey As String = strValue.Substring(InStrRev(strValue, "\"))
        ' Only full hive names match, in any case. For any other name rgyKey stays Nothing and
        ' nothing is deleted.
        Select Case hive.ToUpper
            Case "HKEY_CLASSES_ROOT"
                rgyKey = Registry.ClassesRoot.OpenSubKey(key, True)
            Case "HKEY_CURRENT_USER"
                rgyKey = Registry.CurrentUser.OpenSubKey(key, True)
            Case "HKEY_LOCAL_MACHINE"
                rgyKey = Registry.LocalMachine.OpenSubKey(key, True)
            Case "HKEY_USERS"
                rgyKey = Registry.Users.OpenSubKey(key, True)
            Case "HKEY_CURRENT_CONFIG"
                rgyKey = Registry.CurrentConfig.OpenSubKey(key, True)
        End Select

        If rgyKey Is Nothing = False Then

            ' A last segment of "*" empties the key: all its values, then its subkeys. The key
            ' itself stays.
            If Trim(endKey) = "*" Then
                Dim astrNames(), astrTmp() As String
                Dim intTmp As Integer

                ' Borra los valores
                astrNames = rgyKey.GetValueNames

                For intTmp = 0 To UBound(astrNames)
                    ' Borra el valor
                    Try
                        rgyKey.DeleteValue(astrNames(intTmp))
                        RaiseEvent DisplayDetails(astrNames(intTmp))
                    Catch oEx As Exception
                        ' No borra los que están protegidos
                    End Try
                Next

                ' Borra las subclaves
                astrTmp = rgyKey.GetSubKeyNames

                For intTmp = 0 To UBound(astrTmp)
                    ' Borra el valor
                    Try
                        ' DeleteSubKey fails on subkeys that have children of their own. Such
                        ' subkeys are skipped silently.
                        rgyKey.DeleteSubKey(astrTmp(intTmp))
                        RaiseEvent DisplayDetails(astrTmp(intTmp))
                    Catch oEx As Exception
                        ' No borra los que están protegidos
                    End Try
                Next
            Else
                ' Borra el valor
                Try
                    ' Registry value names are not case-sensitive, so lowering still finds the
                    ' value. The event reports the lowered name.
                    rgyKey.DeleteValue(endKey.ToLower)
                    RaiseEvent DisplayDetails(endKey.ToLower)
                Catch oEx As Exception
                    ' No borra los que están protegidos
                End Try
            End If
            rgyKey.Close()

        End If
    End Sub
#End Region

    ''*****************************************
    '' Inicio con windows
    ''*****************************************
#Region "Inicio con windows"
    Sub RunOnStartup(ByVal blnSet As Boolean)
        Dim rgyKey As RegistryKey
        Dim strRunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"
        Dim strName, strPath, astrNames() As String
        Dim intLoop As Integer
        Dim blnFound As Boolean

        ' If the Run key cannot be opened for writing, nothing is changed.
        rgyKey = Registry.CurrentUser.OpenSubKey(strRunKey, True)
        strName = Application.ProductName
        strPath = Application.ExecutablePath & " Auto"

        If rgyKey Is Nothing = False Then
            ' Saca la lista de valores actuales (el inicio)
            astrNames = rgyKey.GetValueNames
            ' Busca el directorio
            For intLoop = 0 To UBound(astrNames)
                If astrNames(intLoop) = strName Then
                    blnFound = True
                    Exit For
                End If
            Next

            ' Borra si encontro el valor
            If blnFound Then
                ' Any existing entry is removed first. With blnSet False this only removes it.
                ' With True it is written again with the current path.
                rgyKey.DeleteValue(strName)
            End If

            ' Lo agrega si lo requiere
            If blnSet Then
                ' The value is the executable path followed by the " Auto" argument, under the
                ' product name.
                rgyKey.SetValue(strName, strPath)
            End If
            rgyKey.Close()
        End If
    End Sub

#End Region

    ''*****************************************
    '' Centra tu formulario
    ''*****************************************
#Region "Centra tu formulario"
    Sub CenterForm(ByRef frm As System.Windows.Forms.Form)
        ' Centrar...
        Dim ScreenSize As System.Windows.Forms.Screen

        ' Get info about the current screen size. 
        ScreenSize = System.Windows.Forms.Screen.FromControl(frm)
        ' Center the form within the current screen. 
        frm.Left = ScreenSize.Bounds.Left + Convert.ToInt32((ScreenSize.Bounds.Width - frm.Width) / 2)
        frm.Top = ScreenSize.Bounds.Top + Convert.ToInt32((ScreenSize.Bounds.Height - frm.Height) / 2)
    End Sub
#End Region

End Class
