' Replacement for kernel32's GetPrivateProfileStringA and WritePrivateProfileStringA, a Windows DLL
' that cannot be had here. Same names, parameters and results; the INI file is read and written
' by the ini-parser package.
Imports IniParser
Imports IniParser.Model

Public Module Kernel32Profile

    ''' <summary>
    ''' Puts the value of the key, or the default when the section or the key is missing, into
    ''' lpReturnedString (at most nSize - 1 characters) and returns its length.
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim VpValue As String = Nothing
        If IO.File.Exists(lpFileName) Then
            Dim VpSection As KeyDataCollection = New FileIniDataParser().ReadFile(lpFileName, Text.Encoding.UTF8).Sections(lpApplicationName)
            If VpSection IsNot Nothing Then VpValue = VpSection(lpKeyName)
        End If
        If VpValue Is Nothing Then VpValue = If(lpDefault, "")
        If VpValue.Length > nSize - 1 Then VpValue = VpValue.Substring(0, Math.Max(nSize - 1, 0))
        lpReturnedString.Length = 0
        lpReturnedString.Append(VpValue)
        Return VpValue.Length
    End Function

    ''' <summary>
    ''' Sets the key, creating the section and the file as needed; the rest of the file is kept.
    ''' Returns a nonzero value on success.
    ''' </summary>
    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Dim VpParser As New FileIniDataParser
        Dim VpData As New IniData
        If IO.File.Exists(lpFileName) Then VpData = VpParser.ReadFile(lpFileName, Text.Encoding.UTF8)
        If VpData.Sections(lpApplicationName) Is Nothing Then VpData.Sections.AddSection(lpApplicationName)
        VpData.Sections(lpApplicationName)(lpKeyName) = lpString
        VpParser.WriteFile(lpFileName, VpData, New Text.UTF8Encoding(False))
        Return 1
    End Function

End Module
