' Reads and writes single values in an INI file through the Windows profile-string functions in
' kernel32. The file path is set once at construction and shared by every read and write.
Imports System.Text

Public Class IniFile
    '-----------------------------------------------------------------------------
    ' Purpose: To write or modify an existing INI-file.
    '
    ' Use:     Dim mfile As New IniFile("path to your INI")
    '          mfile.PutINISetting("Section", "Key", "Value")
    '-----------------------------------------------------------------------------

    Public sPath As String

    Private Declare Function WritePrivateProfileString Lib "kernel32" (ByVal sSection As String,
ByVal sKey As String, ByVal sValue As String, ByVal sFilePath As String) As Long

    Private Declare Function GetPrivateProfileString Lib "kernel32" (ByVal sSection As String,
            ByVal sKey As String, ByVal sDefault As String, ByVal sReturnValue As StringBuilder,
            ByVal iSize As Integer, ByVal sFilePath As String) As Integer

    Public Sub New(ByVal INIPath As String)
        sPath = INIPath
    End Sub

    Public Sub PutINISetting(ByVal sSection As String,
                            ByVal sKey As String, ByVal sValue As String)

        ' The API's result is discarded, so a failed write raises no error.
        WritePrivateProfileString(sSection, sKey, sValue, sPath)

    End Sub


    Public Function GetINISetting(ByVal sSection As String,
                                ByVal sKey As String) As String

        Dim sTemp As New StringBuilder(255)
        ' The empty default makes a missing section or key come back as an empty string. Values
        ' longer than the 255-character buffer come back cut short.
        GetPrivateProfileString(sSection, sKey, "",
                                sTemp, 255, sPath)
        Return sTemp.ToString

    End Function
End Class
