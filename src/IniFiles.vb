''' <summary>
''' Reads settings from an INI file. TestIniFile records the file path in a module field, and
''' ReadIniFile reads that field, so TestIniFile must be called first. GetPrivateProfileString is
''' implemented here in managed code and mimics the buffer and terminator behaviour of the Win32
''' call of that name.
''' </summary>
Module IniFiles

    ' Reads lpKeyName from [lpApplicationName] of the ini file into lpReturnedString (null-terminated).
    Private Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        ' The default is kept when the file, section or key is absent.
        Dim sValue As String = lpDefault
        Dim sSection As String = ""
        If System.IO.File.Exists(lpFileName) Then
            For Each sLine As String In System.IO.File.ReadAllLines(lpFileName)
                sLine = sLine.Trim()
                If sLine.StartsWith("[") AndAlso sLine.EndsWith("]") Then
                    sSection = sLine.Substring(1, sLine.Length - 2).Trim()
                ElseIf sLine.Contains("=") AndAlso String.Equals(sSection, lpApplicationName, StringComparison.OrdinalIgnoreCase) _
                    AndAlso String.Equals(sLine.Substring(0, sLine.IndexOf("=")).Trim(), lpKeyName, StringComparison.OrdinalIgnoreCase) Then
                    sValue = sLine.Substring(sLine.IndexOf("=") + 1).Trim()
                    Exit For
                End If
            Next
        End If
        ' Keeps the result within nSize-1 characters so the terminator fits; for example, nSize
        ' 255 allows 254. The returned count excludes the terminator and padding.
        If sValue.Length > nSize - 1 Then sValue = sValue.Substring(0, nSize - 1)
        lpReturnedString = sValue & vbNullChar & Space(nSize - sValue.Length - 1)
        Return sValue.Length
    End Function
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private mIniFile As String

    Public Function TestIniFile(ByRef FilePath As String) As Boolean
        mIniFile = FilePath
        ' Dir returns the file name when the file exists and an empty string otherwise. The path
        ' is stored even when the file is missing.
        TestIniFile = (Len(Dir(FilePath, vbNormal)) > 0)
    End Function

    Public Function ReadIniFile(ByVal strSection As String, ByVal strKey As String) As String
        Dim strTemp, strDefault As String
        Dim intRead As Integer

        strTemp = Space$(255)
        strDefault = ""
        intRead = GetPrivateProfileString(strSection, strKey, _
          strDefault, strTemp, 255, mIniFile)
        If intRead > 0 Then
            ' Cuts the text at the null and then drops the trailing padding spaces.
            ReadIniFile = RTrim(StripTerminator(strTemp))
        Else
            ReadIniFile = ""
        End If
        strTemp = ""
    End Function

    Private Function StripTerminator(ByVal strString As String) As String
        Dim intZeroPos As Short

        intZeroPos = InStr(strString, vbNullChar)
        If intZeroPos > 0 Then
            StripTerminator = Left(strString, intZeroPos - 1)
        Else
            StripTerminator = strString
        End If
    End Function

End Module
