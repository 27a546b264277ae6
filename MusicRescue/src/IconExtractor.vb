' Fetches the Windows shell icon for a file or folder, in small or large size, as a managed Icon.
' The shell32 function is looked up once at run time and kept as a delegate in a single lazily
' created shared instance, which both public methods reach through GetIcon. The request passes the
' item's attributes with the use-file-attributes flag, so the icon is chosen from the name and
' attributes rather than by opening the item. Any failure ends in Nothing.
Imports System.Runtime.InteropServices

Public Class IconExtractor

#Region "Implementation"

    Public Enum IconSize
        SmallIcon = &H1
        LargeIcon = &H0
    End Enum

    Private Const SHGFI_SMALLICON As UInt32 = &H1
    Private Const SHGFI_LARGEICON As UInt32 = &H0
    Private Const SHGFI_ICON As UInt32 = &H100
    Private Const SHGFI_USEFILEATTRIBUTES As UInt32 = &H10

    Private Declare Function LoadLibrary Lib "kernel32.dll" Alias "LoadLibraryA" (<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpLibFileName As String) As IntPtr

    Private Declare Function GetProcAddress Lib "kernel32.dll" (ByVal hModule As IntPtr, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpProcName As String) As IntPtr

    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    Private Delegate Function SHGetFileInfoFunction(ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As Integer

    Private Structure SHFILEINFO
        Public hIcon As IntPtr ' : icon 
        Public iIcon As Integer ' : icon index in system image list 
        Public dwAttributes As Integer ' :  shgfiAttributes flag specifies which attributes are to be retrieved
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String ' : display name (or path name if not parseable) 
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String ' : type name
    End Structure

    Private Shared sharedInstance As IconExtractor

    Private SHGetFileInfo As SHGetFileInfoFunction

    Public Sub New()
        Dim _pointer As IntPtr = LoadLibrary("shell32.dll")
        ' If shell32 cannot be loaded, the delegate stays Nothing and GetIcon returns Nothing for
        ' every request.
        If _pointer <> IntPtr.Zero Then
            Me.SHGetFileInfo = Marshal.GetDelegateForFunctionPointer(GetProcAddress(_pointer, "SHGetFileInfo"), GetType(SHGetFileInfoFunction))
        End If
    End Sub

    ''' <summary> 
    ''' Get the small ( 16x16 ) icon of the given file or of the file type 
    ''' </summary> 
    Public Shared Function GetSmallIcon(ByVal fsi As System.IO.FileSystemInfo) As System.Drawing.Icon
        Return IconExtractor.GetIcon(fsi, SHGFI_SMALLICON)
    End Function

    ''' <summary> 
    ''' Get the big ( 32x32 ) icon of the given file or of the file type 
    ''' </summary> 
    Public Shared Function GetLargeIcon(ByVal fsi As System.IO.FileSystemInfo) As System.Drawing.Icon
        Return IconExtractor.GetIcon(fsi, SHGFI_LARGEICON)
    End Function

    ''' <summary> 
    ''' Get the icon. 
    ''' </summary> 
    Private Shared Function GetIcon(ByVal fsi As System.IO.FileSystemInfo, ByVal anIconSize As Integer) As System.Drawing.Icon
        Try
            ' The instance is created on first use; an exception thrown while building it is
            ' caught below, which leaves the field unset so the next call tries again.
            If IconExtractor.sharedInstance Is Nothing Then IconExtractor.sharedInstance = New IconExtractor()

            Dim _fi As SHFILEINFO = New SHFILEINFO()
            Dim _sInfoSize As Integer = Marshal.SizeOf(_fi)
            ' For a small icon the flags are &H100 Or &H10 Or &H1 = &H111; for a large one the
            ' size bit adds nothing, giving &H110.
            Dim _flags As Integer = SHGFI_ICON Or SHGFI_USEFILEATTRIBUTES Or anIconSize

            If sharedInstance.SHGetFileInfo IsNot Nothing Then
                sharedInstance.SHGetFileInfo(fsi.FullName, fsi.Attributes, _fi, _sInfoSize, _flags)
                ' FromHandle does not take ownership of the native handle, so the icon is cloned
                ' into a managed copy before the handle is released with DestroyIcon.
                Dim _icon As System.Drawing.Icon = CType(System.Drawing.Icon.FromHandle(_fi.hIcon).Clone(), System.Drawing.Icon)
                DestroyIcon(_fi.hIcon)
                Return _icon
            Else
                Return Nothing
            End If
        Catch e As Exception
            Return Nothing
        End Try
    End Function

#End Region ' Implementation 


End Class
