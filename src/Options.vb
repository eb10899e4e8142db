' A settings form that hides its parent form while it is open and shows it again when it closes.
' Load copies the five Friend setting fields into the controls. Done reads the controls back into
' those fields and writes each one to the registry key at RegSettingsPath. In landscape a vertical
' scroll bar is shown, and focus on CboFont or ChkEnableSMS shifts the main panel to match.
Imports System.ComponentModel
Imports QuickNotes.Common
Imports QuickNotes.RegEdit

Public Class Options
   Dim ParentForm As System.Windows.Forms.Form

   ''' <summary>
   ''' These defaults apply unless other code in the assembly sets these fields before the form
   ''' loads.
   ''' </summary>
   Friend FontSize As FontSize = FontSize.Medium
   Friend SortType As SortType = SortType.Asc
   Friend SortField As String = "Title"
   Friend ShowDate As Boolean = False
   Friend EnableSMS As Boolean = False

   Public Sub New(ByVal ParentForm As System.Windows.Forms.Form)
      MyBase.New()
      InitializeComponent()
      InitializeScrolling()
      Me.ParentForm = ParentForm
   End Sub


   Public Sub New()
      MyBase.New()
      InitializeComponent()
   End Sub

   Private Sub Options_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
      ParentForm.Show()
   End Sub

   Private Sub InitializeScrolling()
      Dim iWindowHeight, iWindowWidth As Integer
      iWindowHeight = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
      iWindowWidth = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
      ' Scrolling is set up only when the working area is wider than it is tall, and the panel is
      ' narrowed to end 2 pixels left of the bar.
      If iWindowWidth > iWindowHeight Then
         VScrollBar2.Visible = True
         VScrollBar2.Left = iWindowWidth - VScrollBar2.Width
         VScrollBar2.Height = iWindowHeight
         VScrollBar2.Maximum = 15
         PanelMain.Width = VScrollBar2.Left - 2
      Else
         VScrollBar2.Visible = False
      End If
   End Sub

   Private Sub Options_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      ParentForm.Hide()

      Panel1.Width = Me.Width

      ' Combo indexes are one less than the enum values, so a stored value of 2 selects index 1,
      ' and mnuDone reverses this with +1.
      CboFont.SelectedIndex = FontSize - 1
      CboSortType.SelectedIndex = SortType - 1
      CboSort.Text = SortField
      ChkShowDate.Checked = ShowDate
      ChkEnableSMS.Checked = EnableSMS

   End Sub

   Private Sub mnuDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDone.Click
      Try
         Dim RegHandle As Integer = RegistryOpenKey(RegSettingsPath)

         ' The fields are updated before the registry writes, so if a write throws they keep the
         ' new values even though the result is Cancel.
         FontSize = CboFont.SelectedIndex + 1
         SortType = CboSortType.SelectedIndex + 1
         SortField = CboSort.Text
         ShowDate = ChkShowDate.Checked
         EnableSMS = ChkEnableSMS.Checked

         RegistrySetValue(RegHandle, "FontSize", FontSize)
         RegistrySetValue(RegHandle, "SortType", SortType)
         RegistrySetValue(RegHandle, "SortField", SortField)
         RegistrySetValue(RegHandle, "ShowDate", ShowDate)
         RegistrySetValue(RegHandle, "EnableSMS", EnableSMS)
         RegistryCloseKey(RegHandle)

         Me.DialogResult = DialogResult.OK
      Catch ex As Exception
         MessageBox.Show("Error in saving options!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
         Me.DialogResult = Windows.Forms.DialogResult.Cancel
      End Try

   End Sub

   Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
      Me.DialogResult = DialogResult.Cancel
   End Sub

   Private Sub AdjustScroll(ByVal iInputVal As Integer)
      If VScrollBar2.Visible Then
         ' For iInputVal 1 the bar moves to 5 and the panel to top -32, bringing the lower
         ' controls into view, while 0 puts both back at the top; nothing moves in portrait.
         VScrollBar2.Value = 5 * iInputVal
         PanelMain.Top = -32 * iInputVal
      End If
   End Sub

   Private Sub CboFont_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFont.GotFocus
      AdjustScroll(0)
   End Sub

   Private Sub ChkEnableSMS_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkEnableSMS.GotFocus
      AdjustScroll(1)
   End Sub

   Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
      ExecuteApp(AppPath & "\options.html")
   End Sub
End Class
