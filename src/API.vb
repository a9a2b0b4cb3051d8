' Declares the WinINet functions and the ANSI cache-entry structure used to walk and delete
' Internet cache groups and cache entries through platform invoke. Each enumeration starts with a
' FindFirst call that returns a search handle, and the matching FindNext call must be given that
' same handle to advance. Entry records come back as raw buffers that are read through the
' explicit-layout structure, and its URL pointer can be passed directly to the delete call.
Option Explicit On 
Option Strict On

Imports System.Runtime.InteropServices

''' <summary>
''' The entry functions write into a buffer the caller allocates and passes as an IntPtr, with its
''' byte count passed by reference. Under the standard WinINet contract, a buffer that is too small
''' makes the call fail and sets that count to the size needed, so the caller can allocate again and
''' retry. Group IDs are 64-bit values returned by reference.
''' </summary>
Public Class API


    '/////////////
    ' Declarations
    '/////////////
    <StructLayout(LayoutKind.Explicit, Size:=80)> _
    Public Structure INTERNET_CACHE_ENTRY_INFOA
        ''' <summary>
        ''' Offsets step by 4 for each IntPtr, so this layout matches the native one only where
        ''' pointers are 4 bytes, as in a 32-bit process; the declared Size of 80 is the last
        ''' offset, 76, plus 4.
        ''' </summary>
        <FieldOffset(0)> Public dwStructSize As UInt32
        ''' <summary>
        ''' With the A entry points this is an ANSI string, read with Marshal.PtrToStringAnsi, and
        ''' it can be passed unchanged to DeleteUrlCacheEntry.
        ''' </summary>
        <FieldOffset(4)> Public lpszSourceUrlName As IntPtr
        <FieldOffset(8)> Public lpszLocalFileName As IntPtr
        <FieldOffset(12)> Public CacheEntryType As UInt32
        <FieldOffset(16)> Public dwUseCount As UInt32
        <FieldOffset(20)> Public dwHitRate As UInt32
        ''' <summary>
        ''' The entry size in bytes is dwSizeHigh * 2^32 + dwSizeLow; for example, high 1 and low 0
        ''' gives 4294967296.
        ''' </summary>
        <FieldOffset(24)> Public dwSizeLow As UInt32
        <FieldOffset(28)> Public dwSizeHigh As UInt32
        ''' <summary>
        ''' Each FILETIME takes 8 bytes, which is why the four time fields sit at offsets 32, 40, 48
        ''' and 56.
        ''' </summary>
        <FieldOffset(32)> Public LastModifiedTime As System.Runtime.InteropServices.FILETIME
        <FieldOffset(40)> Public ExpireTime As System.Runtime.InteropServices.FILETIME
        <FieldOffset(48)> Public LastAccessTime As System.Runtime.InteropServices.FILETIME
        <FieldOffset(56)> Public LastSyncTime As System.Runtime.InteropServices.FILETIME
        <FieldOffset(64)> Public lpHeaderInfo As IntPtr
        <FieldOffset(68)> Public dwHeaderInfoSize As UInt32
        <FieldOffset(72)> Public lpszFileExtension As IntPtr
        <FieldOffset(76)> Public dwReserved As UInt32
        ''' <summary>
        ''' Shares offset 76 with dwReserved, mirroring the native union, so writing one overwrites
        ''' the other.
        ''' </summary>
        <FieldOffset(76)> Public dwExemptDelta As UInt32
    End Structure

#Region "Cache Control"

    'Starts the enumeration of the cache groups.
    Public Declare Auto Function FindFirstUrlCacheGroup Lib "wininet.dll" _
                                                     (ByVal dwFlags As Integer, _
                                                      ByVal dwFilter As Integer, _
                                                      ByVal lpSearchCondition As IntPtr, _
                                                      ByVal dwSearchCondition As Integer, _
                                                      ByRef lpGroupId As Long, _
                                                      ByVal lpReserved As IntPtr _
                                                    ) As IntPtr

    'Retrieves the next cache group in a cache group enumeration.
    Public Declare Auto Function FindNextUrlCacheGroup Lib "wininet.dll" _
                                                    (ByVal hFind As IntPtr, _
                                                     ByRef lpGroupId As Long, _
                                                     ByVal lpReserved As IntPtr _
                                                    ) As Boolean

    'Deletes a cache group.
    Public Declare Auto Function DeleteUrlCacheGroup Lib "wininet.dll" _
                                                  (ByVal GroupId As Long, _
                                                   ByVal dwFlags As Integer, _
                                                   ByVal lpReserved As IntPtr _
                                                  ) As Boolean

#End Region

#Region "Cached Content"

    'Begins the enumeration of the Internet cache.
    Public Declare Auto Function FindFirstUrlCacheEntry Lib "wininet.dll" _
                                                     Alias "FindFirstUrlCacheEntryA" _
                                                         (<MarshalAs(UnmanagedType.LPStr)> ByVal lpszUrlSearchPattern As String, _
                                                          ByVal lpFirstCacheEntryInfo As IntPtr, _
                                                          ByRef lpdwFirstCacheEntryInfoBufferSize As Integer _
                                                         ) As IntPtr

    'Retrieves the next entry in the Internet cache.
    Public Declare Auto Function FindNextUrlCacheEntry Lib "wininet.dll" _
                                                    Alias "FindNextUrlCacheEntryA" _
                                                        (ByVal hFind As IntPtr, _
                                                         ByVal lpNextCacheEntryInfo As IntPtr, _
                                                         ByRef lpdwNextCacheEntryInfoBufferSize As Integer _
                                                        ) As Boolean

    'Removes the file that is associated with the source name from the cache, if the file exists.
    Public Declare Auto Function DeleteUrlCacheEntry Lib "wininet.dll" _
                                                    Alias "DeleteUrlCacheEntryA" _
                                                        (ByVal lpszUrlName As IntPtr _
                                                        ) As Boolean

#End Region

End Class
