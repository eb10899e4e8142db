' Wraps Windows CE registry functions from coredll.dll, always working under the current-user
' hive. A caller opens a subkey with RegistryOpenKey to get an integer handle. It passes that
' handle to RegistryGetValue or RegistrySetValue to read or write a string value, then releases it
' with RegistryCloseKey. Each wrapper swallows exceptions and reports failure as 0, an empty
' string or False instead of throwing.
Imports System.Text
Imports System.Runtime.InteropServices
Public Module RegEdit


#Region "Constants"
    ''' <summary>
    ''' Predefined root-key handles and value-type codes of the Win32 registry API; of these, only
    ''' HKEY_CURRENT_USER and REG_SZ are used by the functions below.
    ''' </summary>
    Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Const HKEY_CURRENT_USER As Integer = &H80000001
    Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Const REG_BINARY As Integer = 3
    Const REG_DWORD As Integer = 4
    Const REG_SZ As Integer = 1
#End Region

#Region "External calls"
    Public Declare Function PlaySound Lib "coredll.dll" (ByVal pszSound As String, ByVal hMod As IntPtr, ByVal fdwSound As Integer) As Integer

    Public Declare Function RegOpenKeyEx Lib "coredll.dll" (ByVal hKey As Integer, _
 ByVal lpSubKey As String, ByVal ulOptions As Integer, _
ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer

    Private Declare Function RegCloseKey Lib "coredll.dll" ( _
 ByVal hKey As Integer) As Integer

    Private Declare Function RegistryGetString Lib "coredll.dll" ( _
 ByVal hKey As Integer, _
 ByVal pszSubKey As String, _
 ByVal pszValueName As String, _
 ByVal pszData As System.Text.StringBuilder, _
 ByVal size As Integer) As Integer

    ''' <summary>
    ''' size is ByRef: on the way in it gives the buffer length in bytes, and on return the API
    ''' writes the byte count of the data it stored.
    ''' </summary>
    Private Declare Function RegQueryValueEx Lib "coredll.dll" ( _
 ByVal hKey As Integer, _
 ByVal pszValueName As String, _
 ByVal lpReserved As String, _
 ByRef lpType As Integer, _
 ByVal pszData As System.Text.StringBuilder, _
 ByRef size As Integer) As Integer

    Private Declare Function RegSetValueEx Lib "coredll.dll" ( _
 ByVal hKey As Integer, _
 ByVal lpValueName As String, _
 ByVal lpReserved As Integer, _
 ByVal dwType As Integer, _
 ByVal lpData As String, _
 ByVal size As Integer _
 ) As Integer


#End Region

    ''' <summary>
    ''' Opens sSubKey under HKEY_CURRENT_USER and returns the handle the API wrote into iResult. If
    ''' the call throws, the initial 0 is returned, so a caller can read 0 as no key.
    ''' </summary>
    Public Function RegistryOpenKey(ByVal sSubKey As String) As Integer

        Dim iResult As Integer = 0
        Dim iKey As Integer

        Try
            Dim iRes As Integer = RegOpenKeyEx(HKEY_CURRENT_USER, _
           sSubKey, 0, 0, iResult)

        Catch ex As Exception
        End Try

        iKey = iResult
        RegistryOpenKey = iKey

    End Function

    ''' <summary>
    ''' Returns True only when RegCloseKey reports 0; a non-zero status or an exception both yield
    ''' False.
    ''' </summary>
    Public Function RegistryCloseKey(ByVal iKey As Integer) As Boolean

        Dim bRetVal As Boolean = False

        Try
            Dim iResult As Integer = _
           RegCloseKey(iKey)

            If iResult = 0 Then
                bRetVal = True
            End If

        Catch ex As Exception
        End Try

        RegistryCloseKey = bRetVal

    End Function

    ''' <summary>
    ''' Reads a string value from an open key into a 255-character buffer, so lSize starts at 255 ×
    ''' 2 = 510 bytes. A non-zero status or an exception returns String.Empty, which looks the same
    ''' as an empty stored value.
    ''' </summary>
    Public Function RegistryGetValue( _
    ByVal iKey As Integer, _
    ByVal sValueName As String) As String

        Dim sb As StringBuilder = New StringBuilder(255)
        Dim lType As Integer = 0
        ' The size is given in bytes, two for each character of the buffer.
        Dim lSize As Integer = sb.Capacity * 2
        Dim sRetVal As String = String.Empty

        Try

            Dim iResult As Integer = _
          RegQueryValueEx(iKey, sValueName, String.Empty, _
          lType, sb, lSize)

            If iResult = 0 Then
                sRetVal = sb.ToString
            End If


        Catch ex As Exception
        End Try


        RegistryGetValue = sRetVal

    End Function

    Public Function RegistrySetValue( _
    ByVal iKey As Integer, _
    ByVal sValueName As String, _
    ByVal sValue As String) As Boolean

        Dim bRetVal As Boolean = False

        Try

            ' The size passed is the UTF-16 byte length of sValue; for example, "abc" gives 6.
            Dim nChar() As Byte = System.Text.Encoding.Unicode.GetBytes(sValue)
            Dim iResult As Integer = _
          RegSetValueEx(iKey, sValueName, 0, _
          REG_SZ, sValue, nChar.Length)

            If iResult = 0 Then
                bRetVal = True
            End If

        Catch ex As Exception
        End Try

        RegistrySetValue = bRetVal

    End Function


End Module
