' Stand-in for the phone's message interception
' (Microsoft.WindowsMobile.PocketOutlook.MessageInterception). The sms/inbox folder of
' WINMOBILE_HOME stands in for the radio: each file there is the body of a message received. A
' launcher registration is a file in the launchers folder that keeps the condition across restarts.
Imports Microsoft.WindowsMobile.PocketOutlook

Namespace Microsoft.WindowsMobile.PocketOutlook.MessageInterception
    Public Enum InterceptionAction
        Notify
    End Enum

    Public Enum MessageProperty
        Body
    End Enum

    Public Enum MessagePropertyComparisonType
        Contains
    End Enum

    Public Class MessageCondition
        Friend ReadOnly Value As String
        Friend ReadOnly CaseSensitive As Boolean

        Public Sub New(ByVal [property] As MessageProperty, ByVal comparison As MessagePropertyComparisonType, ByVal value As String, ByVal caseSensitive As Boolean)
            Me.Value = value
            Me.CaseSensitive = caseSensitive
        End Sub

        Friend Function Matches(ByVal sBody As String) As Boolean
            Return sBody.IndexOf(Value, If(CaseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)) >= 0
        End Function
    End Class

    Public Class MessageInterceptorEventArgs
        Inherits EventArgs
        Public ReadOnly Message As SmsMessage

        Friend Sub New(ByVal message As SmsMessage)
            Me.Message = message
        End Sub
    End Class

    Public Delegate Sub MessageInterceptorEventHandler(ByVal sender As Object, ByVal e As MessageInterceptorEventArgs)

    Public Class MessageInterceptor
        Private msApplicationId As String
        Private WithEvents mTimer As Timer
        Public Property InterceptionAction As InterceptionAction
        Public Property MessageCondition As MessageCondition
        Public Event MessageReceived As MessageInterceptorEventHandler

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reconnects to the registration kept under applicationId and listens with its condition.
        ''' </summary>
        Public Sub New(ByVal applicationId As String)
            If IsApplicationLauncherEnabled(applicationId) Then
                Dim sStored As String = File.ReadAllText(LauncherFile(applicationId))
                Dim iBreak As Integer = sStored.IndexOf(vbLf)
                MessageCondition = New MessageCondition(MessageProperty.Body, MessagePropertyComparisonType.Contains, sStored.Substring(iBreak + 1), CBool(sStored.Substring(0, iBreak)))
                StartListening(applicationId)
            End If
        End Sub

        Public Shared Function IsApplicationLauncherEnabled(ByVal applicationId As String) As Boolean
            Return File.Exists(LauncherFile(applicationId))
        End Function

        Public Sub EnableApplicationLauncher(ByVal applicationId As String)
            File.WriteAllText(LauncherFile(applicationId), MessageCondition.CaseSensitive & vbLf & MessageCondition.Value)
            StartListening(applicationId)
        End Sub

        ''' <summary>
        ''' Removes the registration only: this interceptor listens on until it is disposed.
        ''' </summary>
        Public Sub DisableApplicationLauncher()
            File.Delete(LauncherFile(msApplicationId))
        End Sub

        Public Sub Dispose()
            If mTimer IsNot Nothing Then mTimer.Stop()
        End Sub

        Private Shared Function LauncherFile(ByVal applicationId As String) As String
            Return Path.Combine(PhoneFolder("launchers"), applicationId)
        End Function

        Private Sub StartListening(ByVal applicationId As String)
            msApplicationId = applicationId
            mTimer = New Timer()
            mTimer.Interval = 500
            mTimer.Start()
        End Sub

        ''' <summary>
        ''' Each message in the inbox whose body meets the condition leaves the inbox and is handed
        ''' to the handlers, on the UI thread as on the phone. Other messages stay.
        ''' </summary>
        Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
            Dim sFiles() As String = Directory.GetFiles(PhoneFolder("sms", "inbox"))
            Array.Sort(sFiles)
            For Each sFile As String In sFiles
                Dim sBody As String = File.ReadAllText(sFile)
                If MessageCondition.Matches(sBody) Then
                    File.Delete(sFile)
                    RaiseEvent MessageReceived(Me, New MessageInterceptorEventArgs(New SmsMessage(String.Empty, sBody)))
                End If
            Next
        End Sub
    End Class
End Namespace
