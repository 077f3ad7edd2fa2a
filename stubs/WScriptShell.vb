' Stand-in for Windows Script Host's WScript.Shell, which CreateObject("WScript.Shell") finds here
' by its ProgId in Stubs.exe beside Setup.exe. Only what Setup calls: RegRead and CreateShortcut.
<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WScriptShell
    ' Reads a value such as "HKCU\Software\...\Shell Folders\Desktop" through Microsoft.Win32.Registry.
    Public Function RegRead(name As String) As Object
        Dim split = name.LastIndexOf("\"c)
        Dim key = name.Substring(0, split)
        If key.StartsWith("HKCU\") Then key = "HKEY_CURRENT_USER" & key.Substring(4)
        Dim value = Registry.GetValue(key, name.Substring(split + 1), Nothing)
        ' Explorer keeps the desktop's folder there on Windows; where it does not, this user's desktop,
        ' made when missing as Windows always has one.
        If value Is Nothing AndAlso name.EndsWith("\Explorer\Shell Folders\Desktop") Then
            value = Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)).FullName
        End If
        If value Is Nothing Then Throw New ArgumentException("Unable to open registry key """ & name & """ for reading.")
        Return value
    End Function

    Public Function CreateShortcut(pathName As String) As WshShortcut
        Return New WshShortcut(pathName)
    End Function
End Class

' A shortcut that Save writes at its path as text: its target and window style.
Public Class WshShortcut
    Public ReadOnly FullName As String
    Public Property TargetPath As String
    Public Property WindowStyle As Integer

    Public Sub New(pathName As String)
        FullName = pathName
    End Sub

    Public Sub Save()
        File.WriteAllText(FullName, "[Shortcut]" & vbCrLf & "TargetPath=" & TargetPath & vbCrLf & "WindowStyle=" & WindowStyle & vbCrLf)
    End Sub
End Class
