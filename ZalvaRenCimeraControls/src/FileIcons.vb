Imports System.Runtime.InteropServices

''' <summary>
''' The shell's small and large icons for a file name (found by its extension; the file need not
''' exist). Where the shell is not there to ask, the system's application icon stands in.
''' </summary>
Public Class FileIcons

    ''' <summary>
    ''' The sequential layout and the 260 and 80 character sizes follow the native shell structure.
    ''' CharSet.Auto matches the Auto declaration of SHGetFileInfo, so both sides use the same
    ''' string width.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure

    Private Const SHGFI_ICON As Integer = &H100
    ''' <summary>
    ''' The large flag is zero, so asking for the large icon is just the call without the small
    ''' flag.
    ''' </summary>
    Private Const SHGFI_LARGEICON As Integer = &H0
    Private Const SHGFI_SMALLICON As Integer = &H1
    Private Const SHGFI_USEFILEATTRIBUTES As Integer = &H10
    Private Const FILE_ATTRIBUTE_NORMAL As Integer = &H80

    Private Declare Auto Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, ByVal dwFileAttributes As Integer,
        ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    Public ReadOnly Property SmallIcon As Icon
    Public ReadOnly Property LargeIcon As Icon

    Public Sub New(ByVal rstrFileName As String)
        SmallIcon = GetIcon(rstrFileName, SHGFI_SMALLICON, SystemInformation.SmallIconSize)
        LargeIcon = GetIcon(rstrFileName, SHGFI_LARGEICON, SystemInformation.IconSize)
    End Sub

    Private Shared Function GetIcon(ByVal rstrFileName As String, ByVal rintSizeFlag As Integer, ByVal rzSize As Size) As Icon
        Try
            Dim lzInfo As New SHFILEINFO
            ' The return value is not read; success is judged only by a non-zero hIcon. With
            ' USEFILEATTRIBUTES and the normal-file attribute, the shell answers from the name's
            ' extension alone.
            SHGetFileInfo(rstrFileName, FILE_ATTRIBUTE_NORMAL, lzInfo, Marshal.SizeOf(lzInfo), SHGFI_ICON Or SHGFI_USEFILEATTRIBUTES Or rintSizeFlag)
            If lzInfo.hIcon <> IntPtr.Zero Then
                ' The clone is taken before the shell's handle is destroyed, so the returned icon
                ' does not rest on that handle.
                Dim lzIcon As Icon = CType(Icon.FromHandle(lzInfo.hIcon).Clone, Icon)
                DestroyIcon(lzInfo.hIcon)
                Return lzIcon
            End If
        Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
            ' No Windows shell here.
        End Try
        ' Reached both when the shell gave no icon and when the shell library or entry point is
        ' missing. Any other exception is not caught and passes to the caller. The requested size
        ' picks the nearest image of the stock application icon.
        Return New Icon(SystemIcons.Application, rzSize)
    End Function

End Class
