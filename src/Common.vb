Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Gathers the helpers shared across the program: Windows CE calls in coredll.dll for launching
''' files, allocating memory and switching a control's input mode; the note record and combo box
''' item types; application paths and settings; enum-to-text conversions; and a family of MsgBox
''' overloads that all show AppName as the caption. Encrypt and Decrypt are a matched pair that the
''' licensing code builds on. RegisterKey and ValidateKey both use the "Options" value under
''' RegSettingsPath, which holds either the encrypted license key or the encrypted trial start date.
''' The first ValidateKey call on a device writes that start date, and later calls measure the trial
''' from it.
''' </summary>
Module Common
    ''' <summary>
    ''' Mirrors the native ShellExecuteEx parameter block field by field in declaration order;
    ''' string parameters are IntPtr because they must point at unmanaged buffers, as ExecuteApp
    ''' prepares for lpFile.
    ''' </summary>
    Public Structure SHELLEXECUTEINFO
        Public cbSize As UInteger
        Public fMask As UInteger
        Public hwnd As IntPtr
        Public lpVerb As IntPtr
        Public lpFile As IntPtr
        Public lpParameters As IntPtr
        Public lpDirectory As IntPtr
        Public nShow As Integer
        Public hInstApp As IntPtr
        Public lpIDList As IntPtr
        Public lpClass As IntPtr
        Public hkeyClass As IntPtr
        Public dwHotKey As UInteger
        Public hIcon As IntPtr
        Public hProcess As IntPtr
    End Structure

    ''' <summary>
    ''' LocalAlloc zero-fills the block with this flag, and ExecuteApp relies on that for the
    ''' string's terminating null.
    ''' </summary>
    Private Const LMEM_ZEROINIT As Integer = &H40
    Private Const SEE_MASK_INVOKEIDLIST As Integer = &HC
    Private Const SEE_MASK_FLAG_NO_UI As Integer = &H400

    ''' <summary>
    ''' SetTextMode and SetNumberMode send this message to the focused control, with EIM_TEXT or
    ''' EIM_NUMBERS as the lParam.
    ''' </summary>
    Private Const EM_SETINPUTMODE As Integer = &HDE
    Private Const EIM_NUMBERS As Integer = 2
    Private Const EIM_TEXT As Integer = 3

    Public Declare Function _
        ShellExecuteEx Lib "coredll.dll" _
        (ByRef ex As SHELLEXECUTEINFO) _
        As Integer
    Public Declare Function _
        LocalAlloc Lib "coredll.dll" _
        (ByVal flags As Integer, _
    ByVal size As Integer) As IntPtr
    Public Declare Sub LocalFree Lib "coredll.dll" (ByVal ptr As IntPtr)

    Private Declare Function SendMessage Lib "coredll.dll" ( _
            ByVal hWnd As Integer, _
            ByVal wMsg As Integer, _
            ByVal wParam As Integer, _
            ByVal lParam As Integer _
        ) As Integer

    Private Declare Function GetFocus Lib "coredll.dll" () As Integer

    ''' <summary>
    ''' Holds one note as a value type; inside a Structure, Dim fields are public, so callers read
    ''' and write them directly.
    ''' </summary>
    Public Structure NotesRecord
        Dim Id As Integer
        Dim Title As String
        Dim Desc As String
        Dim Category As Integer
        Dim DateAndTime As Date
        Dim Importance As Integer
        Public Sub New(ByVal iId As Integer, ByVal sTitle As String, ByVal sDesc As String, ByVal iCat As Integer, ByVal dDateTime As Date, ByVal iImportance As Integer)
            Id = iId
            Title = sTitle
            Desc = sDesc
            Category = iCat
            DateAndTime = dDateTime
            Importance = iImportance
        End Sub
    End Structure

    ''' <summary>
    ''' Pairs a stored value with a display name so a list control can show the name while code
    ''' reads ItemValue.
    ''' </summary>
    Public Class ComboItem
        Dim sItemName As String
        Dim sItemValue As String
        Public Sub New(ByVal strItemValue As String, ByVal strItemName As String)
            sItemName = strItemName
            sItemValue = strItemValue
        End Sub
        Public ReadOnly Property ItemName() As String
            Get
                Return sItemName
            End Get
        End Property
        Public ReadOnly Property ItemValue() As String
            Get
                Return sItemValue
            End Get
        End Property
        ''' <summary>
        ''' List controls display an item's ToString result, so only the name appears on screen.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return sItemName
        End Function
    End Class
    Public Function ExtractFileName(ByVal sFileName As String) As String
        Dim idxStart As Integer
        Dim idxEnd As Integer
        Dim sTmp As String
        idxStart = sFileName.LastIndexOf("\") + 1
        idxEnd = sFileName.LastIndexOf(".")
        If idxEnd > idxStart Then
            sTmp = sFileName.Substring(idxStart, idxEnd - idxStart)
        Else
            sTmp = sFileName.Substring(idxStart)
        End If
        Return sTmp
    End Function
    ''' <summary>
    ''' These initializers read assembly metadata once, when the module is first used.
    ''' </summary>
    Public AppName As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
    Public AppMajorVer As String = CType(System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major, String)
    Public AppMinorVer As String = CType(System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor, String)
    ''' <summary>
    ''' CodeBase is in URI form; Uri.LocalPath turns it into a file path, so the XML data files
    ''' below sit in the executable's folder.
    ''' </summary>
    Public AppPath As String = IO.Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase).LocalPath)
    Public SupportEmail As String = "support@company.example"
    ''' <summary>
    ''' The registry key where RegisterKey and ValidateKey keep the "Options" value.
    ''' </summary>
    Public RegSettingsPath As String = "Software\WeltaDor\" & AppName & "\Settings"
    Public xsdApplicationData As String = AppPath & "\MyNotes.xsd"
    Public xmlApplicationData As String = AppPath & "\MyNotes.xml"
    Public TableName As String = "ApplicationData"
    Public CatTable As String = "Categories"
    Public Const TRIAL_VERSION As Boolean = False '<- Set to TRUE for Trial version, FALSE for full version
    Public Const CLicenseKey As String = "note"
    Public Const CTrialPeriod As Integer = 30
    Public Const C_SMSKeyword As String = "[quicknote]"
    Public Const C_RuleName As String = "WeltaDor.QuickNotes"
    Public Enum ShowType
        All
        Active
        Completed
    End Enum
    Public Enum DialogType
        Open = 1
        Save = 2
        Import = 3
        Export = 4
    End Enum
    Public Enum FileType
        CSV = 1
        Xml = 2
    End Enum
    Public Enum SortType
        Asc = 1
        Desc = 2
    End Enum
    Public Enum Priority
        Low
        Normal
        High
    End Enum
    Public Enum FontSize
        Small = 1
        Medium = 2
        Large = 3
    End Enum
    Public Function GetDialogType(ByVal iDialogType As DialogType) As String
        ' Choose is 1-based, and DialogType starts at 1, so the value passes straight through; the
        ' converters below that take enums starting at 1 work the same way, and a value outside
        ' the list makes Choose return Nothing.
        Return Choose(iDialogType, "Open", "Save", "Import", "Export")
    End Function
    Public Function GetFileType(ByVal iFileType As FileType) As String
        Return Choose(iFileType, "CSV", "XML")
    End Function
    Public Function GetFontSize(ByVal iFontSize As FontSize) As String
        Return Choose(iFontSize, "Small", "Medium", "Large")
    End Function
    Public Function GetSortType(ByVal iSort As SortType) As String
        Return Choose(iSort, "Asc", "Desc")
    End Function
    Public Function GetPriority(ByVal iPriority As Priority) As String
        ' Priority starts at 0, so one is added for Choose: Normal (1) becomes index 2 and gives
        ' "Normal".
        Return Choose(iPriority + 1, "Low", "Normal", "High")
    End Function
    Public Function GetPriorityValue(ByVal sPriority As String) As Priority
        ' Nothing, blank or unknown text all map to Normal, and matching ignores case, so "MEDIUM"
        ' is also Normal.
        If IsNothing(sPriority) Then Return Priority.Normal
        If sPriority.Trim = String.Empty Then Return Priority.Normal
        Select Case sPriority.ToLower
            Case "low"
                Return Priority.Low
            Case "medium", "normal"
                Return Priority.Normal
            Case "high"
                Return Priority.High
            Case Else
                Return Priority.Normal
        End Select
    End Function
    Public Function Encrypt(ByVal sGivenStr As String) As String
        ' Input: string (given string to be encrypted)
        ' Output: string (given string in encrypted format)
        ' funtion: This function encrypts a given string.
        ' -------------------------------------------------------------------------------
        ' This function encrypts the given string. It uses a simple random number
        ' generator to generate random key and uses the key to encrypt each character.
        Dim i, randomKey As Integer
        Dim newChar As String
        Encrypt = ""
        ' The Catch is empty, so on an error the function returns the hex built so far.
        Try
            For i = 1 To Len(sGivenStr)
                randomKey = Int(Rnd() * 10)
                ' Each character gets a random key from 0 to 9 and becomes its code plus the key,
                ' padded to three digits, with the key appended. For "A" (65) with key 3, this
                ' gives "068" & "3", which is 683.
                newChar = Format((Asc(Mid(sGivenStr, i, 1))) + randomKey, "000") & randomKey
                ' For character codes 26 to 255, the number lies between 260 and 2649, which is
                ' always exactly three hex digits; 683 becomes "2AB". Decrypt depends on this
                ' width.
                Encrypt = Encrypt & Hex(CInt(newChar))
            Next i
        Catch ex As Exception
        End Try
    End Function
    Function Decrypt(ByVal sGivenStr As String) As String
        '-----------------------------------------------------------------
        ' Function: Decrypts the given string.
        ' Output : Return decrypted string format.
        ' Note:
        '   - This decrypt function must be used with the Encrypt function.
        '-----------------------------------------------------------------
        Dim i, iKey, j, iPassChar As Integer
        Dim sKey As String
        Decrypt = ""
        sKey = ""
        ' Reads the input in three-digit groups, matching the width Encrypt produces per
        ' character.
        j = 3
        Try
            For i = 1 To Len(sGivenStr) Step j
                sKey = Mid(sGivenStr, i, j)
                If sKey <> "" Then
                    ' Assigning "&H2AB" to an Integer converts it as hex, giving 683.
                    iKey = "&H" & sKey
                    iPassChar = CType(Right(CType(iKey, String), 1), Integer)
                    ' The last decimal digit is the key and the rest is code plus key: 683 gives
                    ' 68 - 3 = 65, which is "A".
                    iPassChar = CType(Left(CType(iKey, String), Len(CType(iKey, String)) - 1), Integer) - iPassChar
                    ' Groups that decode above 255 add no character.
                    If iPassChar <= 255 Then
                        Decrypt = Decrypt & Chr(iPassChar)
                    End If
                End If
            Next i
        Catch ex As Exception
        End Try
    End Function

    Public Function RegisterKey(ByVal sKey As String) As Object
        Dim keyHandle As Integer
        Dim bResult As Boolean = False
        If sKey.Trim = "" Then
            MessageBox.Show("Please enter a valid key!", "Invalid key", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Else
            ' Only a key that decodes to CLicenseKey is written to the registry, and it is stored
            ' in its encrypted form.
            If Decrypt(sKey) = CLicenseKey Then
                Dim x As Object
                Try
                    keyHandle = RegistryOpenKey(RegSettingsPath)
                    x = RegistrySetValue(keyHandle, "Options", sKey)
                    If CBool(x) Then
                        MessageBox.Show("Congratulations! Registration is successful. Thank you for your support and enjoy this application! Please save this key, you will need it if you reinstall the application!", "Registered", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    End If
                Catch ex As Exception
                    MessageBox.Show("Sorry for the inconvenience! There is an error when registering the license key! Please report this to developer at " & SupportEmail & "!" & vbCrLf & ex.Message, "Error")
                Finally
                    ' The key is closed in Finally, so it is released even when writing the value
                    ' throws.
                    Dim y As Object = RegistryCloseKey(keyHandle)
                End Try
                ' This is set after the Try block, so a matching key returns True even when
                ' storing it raised an error.
                bResult = True
            Else
                MessageBox.Show("Please enter a valid key!", "Invalid key", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End If
        End If
        Return bResult
    End Function
    Public Function ValidateKey() As String
        Dim keyHandle As Integer
        Dim sOutput As String = ""
        Dim decryptedStoredKey As Object
        Dim sStoredKey As String = ""
        Dim flagResult As Boolean
        Dim iTimeLeft As Long

        Try
            keyHandle = RegistryOpenKey(RegSettingsPath)
            sStoredKey = RegistryGetValue(keyHandle, "Options")
            ' An empty value starts the trial: today's short date is stored encrypted, and the
            ' full period is returned.
            If sStoredKey = "" Then
                flagResult = RegistrySetValue(keyHandle, "Options", Encrypt(FormatDateTime(Date.Now.Date, DateFormat.ShortDate)))
                sOutput = CTrialPeriod.ToString
            Else
                decryptedStoredKey = Decrypt(sStoredKey)
                ' The Object compares as a string here, so a stored license key gives "Valid"
                ' before any date test.
                If decryptedStoredKey = CLicenseKey Then
                    sOutput = "Valid"
                ElseIf IsDate(decryptedStoredKey) Then
                    ' Days left equals 30 minus the days since the stored date; a start date 10
                    ' days ago gives 20.
                    iTimeLeft = 30 - DateDiff(DateInterval.Day, CDate(decryptedStoredKey), Now.Date)
                    ' A stored date later than today gives more than 30 days left and is also
                    ' reported as "Expired".
                    If iTimeLeft <= 0 Or iTimeLeft > 30 Then
                        sOutput = "Expired"
                    Else
                        sOutput = iTimeLeft.ToString
                    End If
                Else
                    sOutput = "NotValid"
                End If
            End If
        Catch ex As Exception
            ' After an error, the caller receives whatever sOutput held at that point, which may
            ' be "".
            MessageBox.Show("Sorry for the inconvenience! There is an error when validating the license key! Please report this to developer at " & SupportEmail & "!" & vbCrLf & ex.Message, "Error")
        Finally
            flagResult = RegistryCloseKey(keyHandle)
        End Try

        Return sOutput
    End Function

    Public Sub ExecuteApp(ByVal sAppPath As String)
        Dim bufferSize As Integer
        Dim ptrBuf As IntPtr
        Dim sExt As SHELLEXECUTEINFO
        Dim mybuffer() As Byte

        'Allocate memory for the file name
        bufferSize = (sAppPath.Length * 2) + 2
        ' The size is two bytes per UTF-16 character plus two zeroed bytes for the terminator;
        ' "\a.exe" needs 14 bytes, and 12 of them are copied.
        ptrBuf = LocalAlloc(LMEM_ZEROINIT, bufferSize)

        Try
            'Convert the file name to a byte array
            mybuffer = System.Text.Encoding.Unicode.GetBytes(sAppPath)
            'Copy array into unmanaged memory
            Marshal.Copy(mybuffer, 0, ptrBuf, bufferSize - 2)

            'Initialize the stucture and set parameters
            sExt.cbSize = 60
            ' The cbSize of 60 above is 15 fields of four bytes each, where IntPtr is four bytes.
            sExt.dwHotKey = 0
            sExt.fMask = 0
            sExt.hIcon = IntPtr.Zero
            sExt.hInstApp = IntPtr.Zero
            sExt.hProcess = IntPtr.Zero
            sExt.lpClass = IntPtr.Zero
            sExt.lpDirectory = IntPtr.Zero
            sExt.lpIDList = IntPtr.Zero
            sExt.lpParameters = IntPtr.Zero
            ' A zero verb makes the shell use the file's default action.
            sExt.lpVerb = IntPtr.Zero
            sExt.nShow = 0
            ' The native call reads the path from the zero-terminated unmanaged buffer.
            sExt.lpFile = ptrBuf

            'Call the API to open the file
            ShellExecuteEx(sExt)

            ' The buffer is only needed during the call, so it is freed once ShellExecuteEx
            ' returns.
            LocalFree(ptrBuf)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Public Function SetTextMode() As Integer
        ' Change the following values to EIM_TEXT for text, _
        ' EIM_NUMBERS for Numbers.

        ' Get the current hWnd of the current control, set the mode
        Try
            ' GetFocus returns the handle of the control that has focus, so call this while the
            ' target control is focused; -1 means the call threw.
            Return SendMessage(GetFocus(), EM_SETINPUTMODE, 0, EIM_TEXT)
        Catch ex As Exception
            MessageBox.Show("Could not set text mode!")
            Return -1
        End Try
    End Function
    Public Function SetNumberMode() As Integer
        ' Change the following values to EIM_TEXT for text, _
        ' EIM_NUMBERS for Numbers.

        ' Get the current hWnd of the current control, set the mode
        Try
            ' Same as SetTextMode, but switches the focused control to number entry.
            Return SendMessage(GetFocus(), EM_SETINPUTMODE, 0, EIM_NUMBERS)
        Catch ex As Exception
            MessageBox.Show("Could not set number mode!")
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Each overload forwards to the four-argument version, which builds the dialog.
    ''' </summary>
    Public Function MsgBox(ByVal sMessage As String, _
                           ByVal bNeedFeedback As Boolean, _
                           ByVal bFirstButtonAsDefault As Boolean) As DialogResult
        Return MsgBox(sMessage, bNeedFeedback, bFirstButtonAsDefault, _
                          MessageBoxIcon.Exclamation)
    End Function
    Public Function MsgBox(ByVal sMessage As String, _
                           ByVal bNeedFeedback As Boolean, _
                           ByVal bFirstButtonAsDefault As Boolean, _
                           ByVal iIcon As MessageBoxIcon) As DialogResult
        If bNeedFeedback Then
            ' When feedback is needed, the dialog shows Yes/No with the Question icon, and iIcon
            ' is ignored; the flag chooses whether Yes or No is the default.
            Return MessageBox.Show(sMessage, AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, CType(IIf(bFirstButtonAsDefault, MessageBoxDefaultButton.Button1, MessageBoxDefaultButton.Button2), MessageBoxDefaultButton))
        Else
            Return MessageBox.Show(sMessage, AppName, MessageBoxButtons.OK, iIcon, MessageBoxDefaultButton.Button1)
        End If
    End Function
    Public Function MsgBox(ByVal sMessage As String, _
                           ByVal bNeedFeedback As Boolean) As DialogResult
        ' Passing False makes No the default when a Yes/No dialog is shown.
        Return MsgBox(sMessage, bNeedFeedback, False, MessageBoxIcon.Exclamation)
    End Function
    Public Function MsgBox(ByVal sMessage As String, _
                           ByVal bNeedFeedback As Boolean, _
                           ByVal iIcon As MessageBoxIcon) As DialogResult
        Return MsgBox(sMessage, bNeedFeedback, False, iIcon)
    End Function
End Module
