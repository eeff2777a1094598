' Gets the small and large shell icons for a file name through shell32, copies each into a managed
' Icon and frees the native handle. Because UseFileAttributes is set, the shell works from the
' name and the given attribute value &H100 instead of reading the file, so the file need not
' exist.
Option Explicit On
Option Strict On

Imports System.Drawing
Imports System.Runtime.InteropServices

Public Class IconExtractor

#Region "Declares"

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String

        Public Sub New(ByVal B As Boolean)
            hIcon = IntPtr.Zero
            iIcon = 0
            dwAttributes = 0
            szDisplayName = Nothing
            szTypeName = Nothing
        End Sub
    End Structure

    <Flags> Private Enum SHGFI
        SmallIcon = &H1
        ''' <summary>
        ''' LargeIcon is zero and sets no bit, so leaving out SmallIcon is what asks for the large
        ''' icon.
        ''' </summary>
        LargeIcon = &H0
        Icon = &H100
        DisplayName = &H200
        Typename = &H400
        SysIconIndex = &H4000
        UseFileAttributes = &H10
    End Enum

    Private Declare Auto Function SHGetFileInfo Lib "shell32" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As SHGFI) As Integer
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

#End Region

#Region "Public Methods"

    Public Shared Sub GetIconsForFile(ByVal rstrFileName As String, ByRef rzSmallIcon As Icon, ByRef rzLargeIcon As Icon)

        Dim lzFileInfo As SHFILEINFO = New SHFILEINFO(True)
        Dim lSize As Integer = Marshal.SizeOf(lzFileInfo)
        Dim lFlags As SHGFI

        'Get Small 16x16 Icon
        lFlags = SHGFI.SmallIcon Or SHGFI.Icon Or SHGFI.UseFileAttributes

        SHGetFileInfo(rstrFileName, &H100, lzFileInfo, lSize, lFlags)

        ' Clone gives an Icon that owns its own copy, so destroying the shell handle on the next
        ' line leaves the returned icon usable.
        rzSmallIcon = DirectCast(Icon.FromHandle(lzFileInfo.hIcon).Clone(), Icon)
        DestroyIcon(lzFileInfo.hIcon)

        'Get Large 32x32 Icon
        lzFileInfo = New SHFILEINFO(True)
        ' A fresh structure keeps the already destroyed small-icon handle from carrying into the
        ' second call.
        lSize = Marshal.SizeOf(lzFileInfo)
        lFlags = SHGFI.Icon Or SHGFI.UseFileAttributes

        SHGetFileInfo(rstrFileName, &H100, lzFileInfo, lSize, lFlags)

        rzLargeIcon = DirectCast(Icon.FromHandle(lzFileInfo.hIcon).Clone(), Icon)
        DestroyIcon(lzFileInfo.hIcon)

    End Sub

#End Region

End Class
