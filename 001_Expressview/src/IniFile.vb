' Reads and writes Windows INI files through the kernel32 private-profile functions, exposed as
' shared methods that keep no state between calls. Reads pass a pre-filled buffer to the API and
' then cut it down to the character count the API returns. Writes pass their arguments straight
' through and ignore the API's result.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

Public Class IniFile

    ''' <summary>
    ''' The ANSI variant fills the buffer with key=value entries separated by null characters, so a
    ''' caller has to split on nulls.
    ''' </summary>
    Private Declare Function GetPrivateProfileSection Lib "kernel32" Alias "GetPrivateProfileSectionA" (ByVal lpAppName As String, _
                                ByVal lpReturnedString As String, _
                                ByVal nSize As Integer, _
                                ByVal lpFileName As String) As Integer

    Private Declare Auto Function GetPrivateProfileString Lib "kernel32" (ByVal lpApplicationName As String, _
                              ByVal lpKeyName As String, _
                              ByVal lpDefault As String, _
                              ByVal lpReturnedString As String, _
                              ByVal nSize As Int32, _
                              ByVal lpFileName As String) As Int32

    Private Declare Function WritePrivateProfileSection Lib "kernel32" Alias "WritePrivateProfileSectionA" (ByVal lpAppName As String, _
                                          ByVal lpString As String, _
                                          ByVal lpFileName As String) As Integer


    Private Declare Auto Function WritePrivateProfileString Lib "kernel32" (ByVal lpApplicationName As String, _
                                            <MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, _
                                            <MarshalAs(UnmanagedType.LPTStr)> ByVal lpString As String, _
                                            ByVal lpFileName As String) As Int32
    Public Shared Function ReadIni(ByVal INIpath As String, ByVal sectionName As String, ByVal keyName As String) As String

        Dim bufferStr As String
        Dim bufferInt As Int32
        Dim Default_Renamed As String

        ' A 1024-character buffer caps the value length; the API truncates longer values to fit
        ' the buffer with its terminating null.
        bufferStr = Space(1024)
        Default_Renamed = ""

        ' The return value counts the characters copied without the terminating null, so a missing
        ' key with the empty default gives 0 and falls to the empty-string branch.
        bufferInt = GetPrivateProfileString(sectionName, keyName, Default_Renamed, bufferStr, bufferStr.Length, INIpath)

        If bufferInt > 0 Then
            Return bufferStr.Substring(0, bufferInt)
        Else
            Return ""
        End If

    End Function

    Public Shared Function ReadIniSection(ByVal Filename As String, ByVal Section As String) As String
        '鍵の一覧を取得

        Dim stb As String
        Dim ln As Integer

        ' Only 255 characters are available, so the API truncates larger sections.
        stb = " ".PadRight(255, " "c)
        ln = GetPrivateProfileSection(Section, stb, stb.Length, Filename)

        ' Left keeps the embedded nulls between entries and returns an empty string when the API
        ' reports 0.
        Return Left(stb, ln)

    End Function

    Public Shared Sub WriteIni(ByVal Filename As String, ByVal Section As String, ByVal Key As String, ByVal Value As String)

        ' Under the standard API, a Nothing value deletes the key and a Nothing key deletes the
        ' whole section.
        WritePrivateProfileString(Section, Key, Value, Filename)

    End Sub

    ''' <summary>
    ''' Replaces every key in the section with Value, which must hold null-separated key=value
    ''' entries.
    ''' </summary>
    Public Shared Sub WriteIniSection(ByVal Filename As String, ByVal Section As String, ByVal Value As String)
        '各セクションの書き込み

        WritePrivateProfileSection(Section, Value, Filename)

    End Sub

End Class
