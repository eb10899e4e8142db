' Stand-in for the phone's Pocket Outlook messaging (Microsoft.WindowsMobile.PocketOutlook).
' Sending drops the message into the sms/outbox folder of WINMOBILE_HOME.
Namespace Microsoft.WindowsMobile.PocketOutlook
    Public Class SmsMessage
        Private msTo As String
        Public Property Body As String

        Public Sub New(ByVal sTo As String, ByVal sBody As String)
            msTo = sTo
            Body = sBody
        End Sub

        ''' <summary>
        ''' Writes a new file in sms/outbox: "To: " and the recipients as given on the first line,
        ''' the body after it.
        ''' </summary>
        Public Sub Send()
            Dim sName As String = DateTime.Now.ToString("yyyyMMdd-HHmmssfff") & "-" & Guid.NewGuid().ToString("N") & ".txt"
            File.WriteAllText(Path.Combine(PhoneFolder("sms", "outbox"), sName), "To: " & msTo & vbLf & Body)
        End Sub
    End Class

    Public Class PocketOutlookException
        Inherits Exception
    End Class
End Namespace
