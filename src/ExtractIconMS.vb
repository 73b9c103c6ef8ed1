Option Strict On
Option Explicit On
Imports System.Runtime.InteropServices

Public Class ExtractIconMS

    Private Structure SHFILEINFO
        Public hIcon As IntPtr
        ' : icon 
        Public iIcon As Int32
        ' : icoIndex 
        Public dwAttributes As Int32
        ' : SFGAO_ flags 
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        ' : display name (or path) 
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
        ' : type name 
    End Structure

    Private Declare Function SHGetFileInfo Lib "shell32.dll" Alias "SHGetFileInfo" _
    (ByVal pszPath As String, ByVal dwFileAttributes As Int32, _
    ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Int32, _
    ByVal uFlags As Int32) As IntPtr


    Private Const SHGFI_ICON As Integer = &H100
    Private Const SHGFI_SMALLICON As Integer = &H1
    Private Const SHGFI_LARGEICON As Integer = &H0

    Private nIndex As Object = 0

    Public Shared Function GetIcon(ByVal Path As String) As Drawing.Icon


        GetIcon = Nothing
        Dim shinfo As SHFILEINFO
        Dim hImg As IntPtr
        Dim myIcon As Icon
        shinfo = New SHFILEINFO

        Try

            ' Only SHGFI_ICON is passed, and SHGFI_LARGEICON is zero, so the shell returns the
            ' large icon. The returned value is ignored and only shinfo.hIcon is read.
            hImg = SHGetFileInfo(Path, 0, shinfo, Marshal.SizeOf(shinfo), SHGFI_ICON)

            If shinfo.hIcon <> IntPtr.Zero Then

                myIcon = System.Drawing.Icon.FromHandle(shinfo.hIcon)

                If Not myIcon Is Nothing Then Return myIcon

                Return My.Resources.icon

            Else

                Select Case Mid(Path, 1, 4).ToUpper()
                    Case "HTTP", "WWW."
                        ' GetHicon creates an icon handle from the bitmap resource, and FromHandle
                        ' wraps that handle in an Icon.
                        Return System.Drawing.Icon.FromHandle(My.Resources.wwwTrans.GetHicon)
                    Case Else
                        Return My.Resources.icon
                End Select

            End If


        Catch ex As Exception
            Return My.Resources.icon
        End Try


    End Function


End Class
