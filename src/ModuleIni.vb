Module ModuleIni
    ''' <summary>
    ''' Binds the ANSI form of the Windows profile API, which fills a caller-supplied buffer and
    ''' returns the number of characters copied.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "Kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "Kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Public Sub SetIniString(ByVal IniFilePathName As String, ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
        WritePrivateProfileString(sSection, sKey, sValue, IniFilePathName)
    End Sub
    Public Function GetIniString(ByVal IniFilePathName As String, ByVal sSection As String, ByVal sKey As String) As String
        ' An empty path returns an empty string without calling the API.
        If IniFilePathName = "" Then Return ""
        Dim length As Integer
        ' The buffer holds at most 255 characters, so longer stored values come back cut short.
        Dim temp As String = Space(255)
        length = GetPrivateProfileString(sSection, sKey, "", temp, 255, IniFilePathName)
        ' A missing key yields the empty default, so the length is 0 and the function returns an
        ' empty string; otherwise Left$ drops the unused space padding.
        If length Then
            Return Left$(temp, length)
        Else
            Return ""
        End If
    End Function
End Module
