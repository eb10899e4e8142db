' Part of the stand-in for the phone's Pocket Outlook services: all of the phone's state lives in
' one folder, named by WINMOBILE_HOME (default: .winmobile in the user's home).
Friend Module PhoneHome
    ''' <summary>
    ''' Returns the folder of the phone's state joined with the parts given, creating it if missing.
    ''' </summary>
    Friend Function PhoneFolder(ByVal ParamArray sParts() As String) As String
        Dim sHome As String = Environment.GetEnvironmentVariable("WINMOBILE_HOME")
        If String.IsNullOrEmpty(sHome) Then sHome = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".winmobile")
        Dim sFolder As String = Path.Combine(sHome, Path.Combine(sParts))
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function
End Module
