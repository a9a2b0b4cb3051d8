Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Lists and deletes Internet Explorer's cache entries and cache groups through the wininet calls
''' of API. Every listed or deleted entry is reported by its source URL through DisplayDetails.
''' </summary>
Public Class iewash
    ''*****************************************
    '' Eventos para mostrar información
    ''*****************************************
#Region "Eventos"
    Event DisplayDetails(ByVal strFileName As String)
#End Region

    Const ERROR_INSUFFICIENT_BUFFER As Integer = 122
    Const ERROR_NO_MORE_ITEMS As Integer = 259
    Const CACHEGROUP_SEARCH_ALL As Integer = 0
    Const CACHEGROUP_FLAG_FLUSHURL_ONDELETE As Integer = 2
    Const COOKIE_PREFIX As String = "Cookie:"

    ''' <summary>
    ''' "Display-Cookie" reports every cookie entry, "Delete-Cookie" deletes the cookie entries that
    ''' are not kept in basic.xml, and "Delete-Temp" deletes the cache groups and then every entry
    ''' that is not a cookie. A wininet failure other than the end of a listing throws.
    ''' </summary>
    Sub IEWasher(ByVal strCommand As String)
        Dim arrKeep() As String
        Dim objXmlReadWrite As XmlReadWrite

        Select Case strCommand
            Case "Display-Cookie"
                WashEntries(COOKIE_PREFIX.ToLower, strCommand, arrKeep)
            Case "Delete-Cookie"
                objXmlReadWrite = New XmlReadWrite
                objXmlReadWrite.GetSelectedCookies(arrKeep)
                objXmlReadWrite = Nothing
                WashEntries(COOKIE_PREFIX.ToLower, strCommand, arrKeep)
            Case "Delete-Temp"
                DeleteGroups()
                WashEntries(Nothing, strCommand, arrKeep)
        End Select
    End Sub

    ' Deletes every cache group together with its entries.
    Private Sub DeleteGroups()
        Dim lngGroupId As Long
        Dim hFind As IntPtr = API.FindFirstUrlCacheGroup(0, CACHEGROUP_SEARCH_ALL, IntPtr.Zero, 0, lngGroupId, IntPtr.Zero)
        Dim blnFound As Boolean = Not hFind.Equals(IntPtr.Zero)

        Do While blnFound
            If Not API.DeleteUrlCacheGroup(lngGroupId, CACHEGROUP_FLAG_FLUSHURL_ONDELETE, IntPtr.Zero) Then
                Throw New Win32Exception(Marshal.GetLastWin32Error)
            End If
            blnFound = API.FindNextUrlCacheGroup(hFind, lngGroupId, IntPtr.Zero)
        Loop
        If Marshal.GetLastWin32Error <> ERROR_NO_MORE_ITEMS Then
            Throw New Win32Exception(Marshal.GetLastWin32Error)
        End If
    End Sub

    ' Walks the entries whose URL starts with strPattern (all entries for Nothing) and reports or
    ' deletes each as strCommand asks.
    Private Sub WashEntries(ByVal strPattern As String, ByVal strCommand As String, ByVal arrKeep() As String)
        Dim intCapacity As Integer = 1024
        Dim ptrBuffer As IntPtr = Marshal.AllocHGlobal(intCapacity)
        Dim hFind As IntPtr = IntPtr.Zero
        Dim objEntry As API.INTERNET_CACHE_ENTRY_INFOA
        Dim strUrl As String
        Dim blnDelete As Boolean

        Try
            Do While NextEntry(strPattern, hFind, ptrBuffer, intCapacity)
                objEntry = CType(Marshal.PtrToStructure(ptrBuffer, GetType(API.INTERNET_CACHE_ENTRY_INFOA)), API.INTERNET_CACHE_ENTRY_INFOA)
                strUrl = Marshal.PtrToStringAnsi(objEntry.lpszSourceUrlName)
                Select Case strCommand
                    Case "Delete-Cookie"
                        blnDelete = arrKeep Is Nothing OrElse Array.IndexOf(arrKeep, strUrl) < 0
                    Case "Delete-Temp"
                        blnDelete = Not strUrl.StartsWith(COOKIE_PREFIX, StringComparison.OrdinalIgnoreCase)
                    Case Else
                        RaiseEvent DisplayDetails(strUrl)
                        blnDelete = False
                End Select
                If blnDelete Then
                    If Not API.DeleteUrlCacheEntry(objEntry.lpszSourceUrlName) Then
                        Throw New Win32Exception(Marshal.GetLastWin32Error)
                    End If
                    RaiseEvent DisplayDetails(strUrl)
                End If
            Loop
        Finally
            Marshal.FreeHGlobal(ptrBuffer)
        End Try
    End Sub

    ' Fetches the first entry while hFind is Zero and the next one after that, growing the buffer
    ' when it is too small. Returns False at the end of the listing.
    Private Function NextEntry(ByVal strPattern As String, ByRef hFind As IntPtr, ByRef ptrBuffer As IntPtr, ByRef intCapacity As Integer) As Boolean
        Dim intSize As Integer
        Dim intError As Integer

        Do
            intSize = intCapacity
            If hFind.Equals(IntPtr.Zero) Then
                hFind = API.FindFirstUrlCacheEntry(strPattern, ptrBuffer, intSize)
                If Not hFind.Equals(IntPtr.Zero) Then Return True
            ElseIf API.FindNextUrlCacheEntry(hFind, ptrBuffer, intSize) Then
                Return True
            End If
            intError = Marshal.GetLastWin32Error
            If intError = ERROR_NO_MORE_ITEMS Then Return False
            If intError <> ERROR_INSUFFICIENT_BUFFER Then Throw New Win32Exception(intError)
            intCapacity = intSize
            ptrBuffer = Marshal.ReAllocHGlobal(ptrBuffer, New IntPtr(intCapacity))
        Loop
    End Function

End Class
