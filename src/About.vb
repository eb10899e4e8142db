Imports System.ComponentModel

Public Class About
    ''' <summary>
    ''' The licence state: "Valid", the days left of the trial, "Expired" or "NotValid". Read with
    ''' ValidateKey on Load when the caller handed none in.
    ''' </summary>
    Friend LicenseInfo As String = String.Empty
    Private ParentForm As Form

    ''' <summary>
    ''' ParentForm is hidden on Load and shown again on Closing.
    ''' </summary>
    Public Sub New(ByVal ParentForm As Form)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.ParentForm = ParentForm
    End Sub

    Private Sub About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ParentForm.Hide()
        If LicenseInfo = String.Empty Then LicenseInfo = ValidateKey()
        LblName.Text = AppName
        LblVersion.Text = "Version " & AppMajorVer & "." & AppMinorVer
        LblEmail.Text = "Support: " & SupportEmail
        If LicenseInfo = "Valid" Then
            LblLicense.Text = "Registered. Thank you for your support!"
        ElseIf IsNumeric(LicenseInfo) Then
            LblLicense.Text = "Trial version: " & LicenseInfo & " of " & CTrialPeriod & " days left. Please register."
        Else
            LblLicense.Text = "The trial period is over. Please enter a key to register."
        End If
    End Sub

    Private Sub About_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ParentForm.Show()
    End Sub

    ''' <summary>
    ''' Only a key that RegisterKey accepts ends the dialog with OK; otherwise it stays open.
    ''' </summary>
    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
        If RegisterKey(TxtKey.Text) Then
            LicenseInfo = "Valid"
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
