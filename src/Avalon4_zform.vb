''' <summary>
''' Drives a single window that walks the user through a sequence of full-size panels: language
''' choice, email subscription, update settings, shortcuts, activation, trial status, update check,
''' download and install, plus shared loading, thank-you and error screens. Each PanelNrun method
''' fills its panel's texts through GetTranslate, calls HideAllPanels and then shows only its own
''' panel, so exactly one panel is visible at a time. Click handlers pick the next panel, often
''' branching on AvalonLaunchModeSetup, and every terminal screen ends the application. The update
''' path shares NewVersionFile, NewVersionFileSize and _WebClient between the check, download, tray
''' and install steps.
''' </summary>
Public Class Avalon4_zform

  ''' <summary>
  ''' Holds the server's download address after an update check, then the local temp .exe path once
  ''' Panel3run has started the download; empty means there is no newer version.
  ''' </summary>
  Dim NewVersionFile As String
  ''' <summary>
  ''' Expected byte count from the server reply, kept as text and compared with the downloaded
  ''' file's length in _DownloadFileCompleted.
  ''' </summary>
  Dim NewVersionFileSize As String
  Dim _WebClient As New Net.WebClient
  ''' <summary>
  ''' Countdown decremented by RemindToInstallHelper; a reminder balloon shows whenever it drops
  ''' below 1, after which it is reset to 14.
  ''' </summary>
  Dim RemindToInstallUpdatesMinutes As Integer
  ''' <summary>
  ''' Set only by the cancel buttons, so a failed download can be reported as a user cancel rather
  ''' than as a generic error.
  ''' </summary>
  Dim DownloadManuallyCancelled As Boolean
  ''' <summary>
  ''' Stops the "downloading" balloon from appearing again when the window is sent to the tray a
  ''' second time in the same run.
  ''' </summary>
  Dim NoMoreDownloadingPopup As Boolean
  ''' <summary>
  ''' Direction flag for the mover animation: True moves the picture right, False moves it left.
  ''' </summary>
  Dim AnimationMove As Boolean

  Private Sub Avalon4_zform_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Me.BackgroundImage = New System.Drawing.Bitmap(IO.File.OpenRead(Application.StartupPath & "\AvalonGraphics\background.jpg"))
    PictureBox3.Image = New System.Drawing.Bitmap(IO.File.OpenRead(Application.StartupPath & "\AvalonGraphics\mover.jpg"))

    Me.Text = " Clean Startup 1.07"

    Label30.Text = "Clean Startup 1.07"
    Label30.BackColor = Color.Transparent

    ' Starting at 0 makes the first RemindToInstallHelper call show its balloon at once.
    RemindToInstallUpdatesMinutes = 0

  End Sub

  ''' <summary>
  ''' Puts every panel on the form at the same spot (5,100), applies the current reading direction
  ''' and hides all of them. Callers then make their own panel visible, so a panel added here must
  ''' also follow that pattern.
  ''' </summary>
  Sub HideAllPanels()

    Panel1.Parent = Me
    Panel2.Parent = Me
    Panel3.Parent = Me
    Panel4.Parent = Me
    Panel5.Parent = Me
    Panel6.Parent = Me
    Panel7.Parent = Me
    Panel8.Parent = Me
    Panel9.Parent = Me
    Panel100.Parent = Me
    Panel888.Parent = Me
    Panel999.Parent = Me

    Panel1.Top = 100
    Panel1.Left = 5

    Panel2.Top = 100
    Panel2.Left = 5

    Panel3.Top = 100
    Panel3.Left = 5

    Panel4.Top = 100
    Panel4.Left = 5

    Panel5.Top = 100
    Panel5.Left = 5

    Panel6.Top = 100
    Panel6.Left = 5

    Panel7.Top = 100
    Panel7.Left = 5


    Panel8.Top = 100
    Panel8.Left = 5

    Panel9.Top = 100
    Panel9.Left = 5

    Panel100.Top = 100
    Panel100.Left = 5

    Panel888.Top = 100
    Panel888.Left = 5

    Panel999.Top = 100
    Panel999.Left = 5

    If sf.Right2left Then

      Panel1.RightToLeft = Windows.Forms.RightToLeft.Yes
      Panel2.RightToLeft = Windows.Forms.RightToLeft.Yes
      Panel3.RightToLeft = Windows.Forms.RightToLeft.Yes
      Panel4.RightToLeft = Windows.Forms.RightToLeft.Yes
      Panel5.RightToLeft = Windows.Forms.RightToLeft.Yes
      Panel6.RightToLeft = Windows.Forms.RightToLeft.Yes
      Panel7.RightToLeft = Windows.Forms.RightToLeft.Yes
      Panel8.RightToLeft = Windows.Forms.RightToLeft.Yes
			Panel9.RightToLeft = Windows.Forms.RightToLeft.Yes
      Panel100.RightToLeft = Windows.Forms.RightToLeft.Yes
      Panel888.RightToLeft = Windows.Forms.RightToLeft.Yes
      Panel999.RightToLeft = Windows.Forms.RightToLeft.Yes

    Else

      Panel1.RightToLeft = Windows.Forms.RightToLeft.No
      Panel2.RightToLeft = Windows.Forms.RightToLeft.No
      Panel3.RightToLeft = Windows.Forms.RightToLeft.No
      Panel4.RightToLeft = Windows.Forms.RightToLeft.No
      Panel5.RightToLeft = Windows.Forms.RightToLeft.No
      Panel6.RightToLeft = Windows.Forms.RightToLeft.No
      Panel7.RightToLeft = Windows.Forms.RightToLeft.No
      Panel8.RightToLeft = Windows.Forms.RightToLeft.No
			Panel9.RightToLeft = Windows.Forms.RightToLeft.No
      Panel100.RightToLeft = Windows.Forms.RightToLeft.No
      Panel888.RightToLeft = Windows.Forms.RightToLeft.No
      Panel999.RightToLeft = Windows.Forms.RightToLeft.No

    End If

    Panel1.Visible = False
    Panel2.Visible = False
    Panel3.Visible = False
    Panel4.Visible = False
    Panel5.Visible = False
    Panel6.Visible = False
    Panel7.Visible = False
    Panel8.Visible = False
		Panel9.Visible = False
    Panel100.Visible = False
    Panel888.Visible = False
    Panel999.Visible = False

    ' Lets the form repaint before the caller makes its chosen panel visible.
    Application.DoEvents()

  End Sub

  Private Sub AnimationMover_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnimationMover.Tick

    ' Moves the wide mover picture one pixel per tick and reverses it at either edge. For example,
    ' with a picture 1000 wide on a form 600 wide, the left limit is (1000-600)*-1+10 = -390. Once
    ' Left drops below -390 it moves right, and once it passes -2 it moves left again, so the
    ' picture keeps covering the form.
    If AnimationMove Then
      PictureBox3.Left = PictureBox3.Left + 1
    Else
      PictureBox3.Left = PictureBox3.Left - 1
    End If

    If PictureBox3.Left < ((PictureBox3.Width - Me.Width) * -1) + 10 Then
      AnimationMove = True
    End If

    If PictureBox3.Left > -2 Then
      AnimationMove = False
    End If

  End Sub

#Region "Panels"

#Region "Panel1"

  Sub Panel1run()

    ' Button caption pairs the translated "Next" with the language's own name, both read through
    ' GetTranslate for the currently set language.
    Label1.Text = GetTranslate(True, "COMMON", "CHOOSE-LANG")
    Panel1next.Text = GetTranslate(True, "COMMON", "NEXTBUTTON") & " - " & GetTranslate(True, "CHARSET", "LOCAL-NAME")

    ' Shows the loading panel while the blocking "install" call to the server runs.
    Panel999run()
    Talk2server("install", "")

    HideAllPanels()
    Panel1.Visible = True
    Application.DoEvents()

    Dim LanguagesFolder As New IO.DirectoryInfo(Application.StartupPath & "\AvalonLanguages")
    Dim LanguageFiles() As IO.FileInfo
    LanguageFiles = LanguagesFolder.GetFiles("*.ini")
    Dim file As IO.FileInfo
    Dim ItemNum As Integer
    Dim GoodName As String

    For Each file In LanguageFiles

      ' Strips the extension to get the language's base name; for "English.ini", 11 - 4 = 7
      ' characters gives "English".
      GoodName = Mid(file.Name, 1, Len(file.Name) - Len(file.Extension))

      ' A language is listed only when a .jpg with the same base name exists; that image is stored
      ' in ImageList1 under the base name and used as the item's image key.
      If CheckFile(Application.StartupPath & "\AvalonLanguages\" & GoodName & ".jpg") Then
        ItemNum = ItemNum + 1
        ImageList1.Images.Add(GoodName, Image.FromStream(IO.File.OpenRead(Application.StartupPath & "\AvalonLanguages\" & GoodName & ".jpg")))
        ListView1.Items.Add(GoodName, GoodName)
        ' Before any language has been confirmed, the item whose INI ISO2 value matches the
        ' system's two-letter culture code is preselected; afterwards the item matching the stored
        ' language name is preselected.
        If GetSet("LANG-CHOOSEN") <> "Yes" Then

          If ReadINI("CHARSET", "ISO2", Application.StartupPath & "\AvalonLanguages\" & GoodName & ".ini", "") = System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName Then
            ListView1.Items(ListView1.Items.Count - 1).Selected = True
          End If

        Else

          If sf.LanguageName = GoodName Then
            ListView1.Items(ListView1.Items.Count - 1).Selected = True
          End If

        End If

      End If

    Next

    ' The base name is moved into ToolTipText, because RefreshPanel1 uses it to build the INI
    ' path. Text then becomes the INI's LOCAL-NAME, falling back to the base name when that key is
    ' missing.
    For ItemNum = 0 To ListView1.Items.Count - 1
      ListView1.Items(ItemNum).ToolTipText = ListView1.Items(ItemNum).Text
      ListView1.Items(ItemNum).Text = ReadINI("CHARSET", "LOCAL-NAME", Application.StartupPath & "\AvalonLanguages\" & ListView1.Items(ItemNum).Text & ".ini", ListView1.Items(ItemNum).Text)
    Next

    ' Applies the preselected item, if there is one, so direction, captions and the Next button
    ' match it immediately.
    RefreshPanel1()

  End Sub

  Private Sub Panel1next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1next.Click

    ' Marks the language as confirmed, which changes how Panel1run preselects next time.
    SaveSet("LANG-CHOOSEN", "Yes")

    ' Setup mode continues to the subscription panel; otherwise the user goes straight to the
    ' shortcuts panel.
    If AvalonLaunchModeSetup Then
      Panel2run()
    Else
      Panel5run()
    End If

  End Sub

  Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click
    RefreshPanel1()
  End Sub

  ''' <summary>
  ''' For the selected item, stores its base name as the current language, sets the reading
  ''' direction from the INI's RIGHT2LEFT key ("1" means right-to-left) and re-translates the
  ''' panel's captions into that language. It then enables Next and saves the choice. With nothing
  ''' selected, only the focus changes.
  ''' </summary>
  Private Sub RefreshPanel1()

    Dim ItemNum As Integer

    For ItemNum = 0 To ListView1.Items.Count - 1
      If ListView1.Items(ItemNum).Selected = True Then

        sf.LanguageName = ListView1.Items(ItemNum).ToolTipText

        If ReadINI("CHARSET", "RIGHT2LEFT", Application.StartupPath & "\AvalonLanguages\" & sf.LanguageName & ".ini", "") = "1" Then
          sf.Right2left = True
          Panel1.RightToLeft = Windows.Forms.RightToLeft.Yes
        Else
          sf.Right2left = False
          Panel1.RightToLeft = Windows.Forms.RightToLeft.No
        End If

        Panel1next.Text = GetTranslate(True, "COMMON", "NEXTBUTTON") & " - " & GetTranslate(True, "CHARSET", "LOCAL-NAME")
        Label1.Text = GetTranslate(True, "COMMON", "CHOOSE-LANG")

        Panel1next.Enabled = True
        SaveSet("LANGUAGE", sf.LanguageName)

      End If
    Next

    Panel1next.Focus()

  End Sub
#End Region

#Region "Panel2"

  Sub Panel2run()

    Label2.Text = GetTranslate(True, "SUBSCRIPTION", "SUBSCRIPTION-TITLE")
    Label9.Text = GetTranslate(True, "SUBSCRIPTION", "SUBSCRIPTION-DETAILS")
    Label10.Text = GetTranslate(True, "SUBSCRIPTION", "SUBSCRIPTION-ENTER-EMAIL")
    Panel2next.Text = GetTranslate(True, "COMMON", "NEXTBUTTON")
    TextBox1.Text = GetSet("EMAIL")

    HideAllPanels()
    Panel2.Visible = True
    Application.DoEvents()

  End Sub

  Private Sub Panel2next_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel2next.Click

    If Len(TextBox1.Text) > 6 Then
      If InStr(TextBox1.Text, "@") > 0 Then
        If InStr(TextBox1.Text, ".") > 0 Then

          Panel999run()

          SaveSet("EMAIL", TextBox1.Text)

          ReportErrors2Server()
          ReportCIP2server()

          Dim X As String = Talk2server("subscribe", TextBox1.Text)
          ' Outside setup mode the server's reply decides the final screen: "=ok=" or "=was="
          ' gives a thank-you message, any other reply gives the connection-failure error, and the
          ' handler returns here.
          If Not AvalonLaunchModeSetup Then

            If InStr(X, "=ok=") > 0 Then
              Panel100run(GetTranslate(True, "SUBSCRIPTION", "SUBSCRIPTION-OK"))
            End If

            If InStr(X, "=was=") > 0 Then
              Panel100run(GetTranslate(True, "SUBSCRIPTION", "SUBSCRIPTION-WAS"))
            End If

            If InStr(X, "=ok=") = 0 And InStr(X, "=was=") = 0 Then
              Panel888run(GetTranslate(True, "COMMON", "FAILED-CONNECT-2-SERVER"))
            End If

            Exit Sub

          End If

        End If
      End If
    Else
      SaveSet("EMAIL", "")
    End If

    ' Reached in setup mode, or when the email was not submitted; setup continues to the update
    ' settings and other modes finish on the thank-you panel.
    If AvalonLaunchModeSetup Then
      Panel4run()
    Else
      Panel100run("")
    End If

  End Sub

#End Region

#Region "Panel4"

  Sub Panel4run()

    Label4.Text = GetTranslate(True, "UPDATE", "UPD-SETTS-TITLE")
    Label13.Text = GetTranslate(True, "UPDATE", "UPD-SETTS-DETAILS")
    Label24.Text = GetTranslate(True, "UPDATE", "UPD-SELF-CHECK")
    CheckBox1.Text = GetTranslate(True, "UPDATE", "UPD-CHECK-ON-WIN-START")
    CheckBox5.Text = GetTranslate(True, "UPDATE", "UPD-CHECK-ON-PROGRAM-START")
    Panel4next.Text = GetTranslate(True, "COMMON", "NEXTBUTTON")

    If GetSet("UPDATE-ON-PROGRAM-START") = "on" Then
      CheckBox5.Checked = True
    Else
      CheckBox5.Checked = False
    End If

    ' The Windows-start checkbox reflects whether the current user's Run entry holds any text; an
    ' empty value counts as off.
    If Len(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", "clesta-auto-update", "")) > 0 Then
      CheckBox1.Checked = True
    Else
      CheckBox1.Checked = False
    End If

    HideAllPanels()
    Panel4.Visible = True
    Application.DoEvents()

  End Sub

  Private Sub Panel4next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel4next.Click

    If CheckBox1.Checked Then
      ' Registers the program to start with Windows, with the quoted executable path followed by
      ' the script_hidden_update argument. Turning it off writes an empty string rather than
      ' deleting the value, which Panel4run reads back as unchecked.
      My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", "clesta-auto-update", """" & Application.ExecutablePath & """ script_hidden_update")
    Else
      My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", "clesta-auto-update", "")
    End If

    If CheckBox5.Checked Then
      SaveSet("UPDATE-ON-PROGRAM-START", "on")
    Else
      SaveSet("UPDATE-ON-PROGRAM-START", "")
    End If

    If AvalonLaunchModeSetup Then
      Panel5run()
    Else
      Panel100run("")
    End If

  End Sub

#End Region

#Region "Panel5"

  Sub Panel5run()

    Label5.Text = GetTranslate(True, "SHORTCUTS", "LINKS-TITLE")
    Label12.Text = GetTranslate(True, "SHORTCUTS", "LINKS-TEXT")
    CheckBox2.Text = Replace(GetTranslate(True, "SHORTCUTS", "LINKS-DESKTOP"), "%PROGRAM%", "Clean Startup")
    CheckBox4.Text = GetTranslate(True, "SHORTCUTS", "LINKS-DESKTOP4SITE")
    Panel5next.Text = GetTranslate(True, "COMMON", "NEXTBUTTON")

    HideAllPanels()
    Panel5.Visible = True
    Application.DoEvents()

  End Sub

  Private Sub Panel5next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel5next.Click

    ' Existing shortcuts are always removed first, so unchecked boxes leave no shortcut behind.
    Call DestroyShortcuts()
    Call CreateShortcuts(CheckBox2.Checked, CheckBox4.Checked)

    If AvalonLaunchModeSetup Then

      ' Only setup mode contacts the server here, showing the loading panel during the blocking
      ' calls and ending on the setup-completed message.
      Panel999run()

      ReportCIP2server()
      Talk2server("version", "")

      ReportErrors2Server()

      Panel100run(GetTranslate(True, "SHORTCUTS", "LINKS-SETUP-COMPLETED"))

    Else
      Panel100run("")
    End If

  End Sub

#End Region

#Region "Panel8"

  Sub Panel8run()

    ' An activation key that is already present skips the entry form and goes straight to the
    ' success message.
    If Len(sf.ActivationKey) > 0 Then
      Panel100run(GetTranslate(True, "ACTIVATION", "ACTIVATED-OK"))
      Exit Sub
    End If

    Label15.Text = "XXXX-XXXX-XXXX-XXXX"
    Label22.Text = GetTranslate(True, "ACTIVATION", "ACTIVATION-TITLE")
    Label23.Text = GetTranslate(True, "ACTIVATION", "ACTIVATION-TEXT")
    LinkLabel1.Text = GetTranslate(True, "ACTIVATION", "ACTIVATION-GETKEY")
    LinkLabel2.Text = GetTranslate(True, "ACTIVATION", "ACTIVATION-FORGOTKEY")
    Button4.Text = GetTranslate(True, "COMMON", "NEXTBUTTON")
    Button5.Text = GetTranslate(True, "COMMON", "CANCEL-BUTTON")

    HideAllPanels()
    Panel8.Visible = True
    Application.DoEvents()

  End Sub

  Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
    Process.Start(Talk2server("lost", ""))
  End Sub

  Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
    Process.Start(Talk2server("buy", ""))
  End Sub

  Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

    ' Keys shorter than 3 characters are rejected locally, without a server call.
    If Len(AkeyArea.Text) < 3 Then
      MsgBox(GetTranslate(True, "ACTIVATION", "INVALIDKEY"), MsgBoxStyle.Exclamation, "Clean Startup")
      Exit Sub
    End If

    Panel999run()

    ReportErrors2Server()
    ReportCIP2server()

    Dim X As String = Talk2server("activate", AkeyArea.Text)

    ' Reply markers are tested in order and the first one found decides the outcome. On "=ok=" the
    ' key and the current Unix time are stored in the registry, each encrypted with sf.PCID. Any
    ' reply without a known marker is shown as a connection failure.
    If InStr(X, "=ok=") > 0 Then
      Panel100run(GetTranslate(True, "ACTIVATION", "ACTIVATED-OK"))
      sf.ActivationKey = AkeyArea.Text
      My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Milerex.com", "clesta-ak", psEncrypt(AkeyArea.Text, sf.PCID))
      My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Milerex.com", "clesta-akt", psEncrypt(UnixTime(Date.Now).ToString, sf.PCID))
      Exit Sub
    End If

    If InStr(X, "=notfound=") > 0 Then
      Panel888run(GetTranslate(True, "ACTIVATION", "ACTIVATED-NOT-FOUND"))
      Exit Sub
    End If

    If InStr(X, "=refund=") > 0 Then
      Panel888run(GetTranslate(True, "ACTIVATION", "ACTIVATED-REFUND"))
      Exit Sub
    End If

    If InStr(X, "=multiple=") > 0 Then
      Panel888run(GetTranslate(True, "ACTIVATION", "ACTIVATED-MULTIPLE"))
      Exit Sub
    End If

    If InStr(X, "=expired=") > 0 Then
      Panel888run(GetTranslate(True, "ACTIVATION", "ACTIVATED-EXPIRED"))
      Exit Sub
    End If

    If InStr(X, "=wrong=") > 0 Then
      Panel888run(Replace(GetTranslate(True, "ACTIVATION", "ACTIVATED-WRONG"), "%SOFT%", "Clean Startup"))
      Exit Sub
    End If

    Panel888run(GetTranslate(True, "COMMON", "FAILED-CONNECT-2-SERVER"))

  End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
    Application.Exit()
  End Sub
#End Region

#Region "Panel7"

  Sub Panel7run()

    Button3.Text = GetTranslate(True, "COMMON", "CANCEL-BUTTON")
    InstallButton.Text = GetTranslate(True, "UPDATE", "INSTALL-BUTTON")
    Label18.Text = Replace(GetTranslate(True, "UPDATE", "DWNL-COMPLETE-INSTALL-TEXT"), "%PROGRAM%", "Clean Startup")
    Label21.Text = GetTranslate(True, "UPDATE", "DWNL-COMPLETE-INSTALL-TITLE")

    HideAllPanels()
    Panel7.Visible = True
    Application.DoEvents()

  End Sub

  Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

    ' Cancelling at the install prompt deletes the downloaded file before exiting.
    If CheckFile(NewVersionFile) Then
      IO.File.Delete(NewVersionFile)
    End If

    Application.Exit()

  End Sub

  Private Sub InstallButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InstallButton.Click

    ' The window is hidden before the downloaded installer is started, and the application then
    ' exits.
    Me.Visible = False

    If CheckFile(NewVersionFile) Then
      Process.Start(NewVersionFile)
    End If

    Application.DoEvents()
    Application.Exit()

  End Sub


#End Region

#Region "Panel3"

  Sub Panel3run()

    Button1.Text = GetTranslate(True, "COMMON", "CANCEL-BUTTON")
    ToTrayButton.Text = GetTranslate(True, "UPDATE", "TOTRAY-BUTTON")
    Label19.Text = GetTranslate(True, "UPDATE", "DOWNLOADING")

    HideAllPanels()
    Panel3.Visible = True
    Application.DoEvents()

    ' Takes a unique temp name, deletes the empty file that GetTempFileName creates and downloads
    ' to that name plus ".exe". The Uri is built from NewVersionFile while it still holds the
    ' server address; only afterwards is it replaced with the local path used by install and
    ' cancel.
    Dim NewFile As String = System.IO.Path.GetTempFileName
    Try
      IO.File.Delete(NewFile)
      ' Handlers are attached on every call to _WebClient, which lives as long as the form.
      AddHandler _WebClient.DownloadFileCompleted, AddressOf _DownloadFileCompleted
      AddHandler _WebClient.DownloadProgressChanged, AddressOf _DownloadProgressChanged
      _WebClient.DownloadFileAsync(New Uri(NewVersionFile), NewFile & ".exe")
      NewVersionFile = NewFile & ".exe"
    Catch ex As Exception
      RecordError("FAILED_DOWNLOAD_UPDATE", ex.Message.ToString)
      Panel888run("")
    End Try

  End Sub

  Private Sub _DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    ' The download counts as good only if it was not cancelled, raised no error and its length
    ' equals the size reported by the server; any mismatch leads to the error panel.
    If (Not e.Cancelled) AndAlso e.Error Is Nothing AndAlso CLng(NewVersionFileSize) = My.Computer.FileSystem.GetFileInfo(NewVersionFile).Length Then

      Panel7run()

      ' If the window was sent to the tray, the tray icon reminds the user right away and the
      ' reminder timer keeps repeating it.
      If NotifyIcon1.Visible Then
        RemindToInstallHelper()
        RemindToInstallUpdate.Enabled = True
      End If

    Else
      If Not DownloadManuallyCancelled Then
        Panel888run("")
      Else
        Panel888run(GetTranslate(True, "UPDATE", "DOWNLOAD-CANCELLED"))
      End If
    End If

  End Sub

  Private Sub _DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
    ProgressBar1.Value = e.ProgressPercentage
  End Sub

  ''' <summary>
  ''' Both cancel buttons share this handler; the outcome arrives later through
  ''' _DownloadFileCompleted with e.Cancelled set.
  ''' </summary>
  Private Sub CancelDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, Button6.Click
    DownloadManuallyCancelled = True
    _WebClient.CancelAsync()
  End Sub

  Private Sub ToTrayButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToTrayButton.Click, Button7.Click
    Me.Hide()
    Application.DoEvents()
    NotifyIcon1.Visible = True
    NotifyIcon1.Text = GetTranslate(True, "UPDATE", "UPDATES-TITLE")
    ' The short pause and DoEvents come before the balloon is shown, so the newly visible tray
    ' icon can display it.
    If Not NoMoreDownloadingPopup Then
      Threading.Thread.Sleep(500)
      Application.DoEvents()
      NotifyIcon1.BalloonTipIcon = ToolTipIcon.Info
      NotifyIcon1.BalloonTipTitle = GetTranslate(True, "UPDATE", "DOWNLOADING")
      NotifyIcon1.BalloonTipText = GetTranslate(True, "UPDATE", "CLICK-TRAY-4-INFO")
      NotifyIcon1.ShowBalloonTip(10000)
    End If
    NoMoreDownloadingPopup = True
  End Sub

  ''' <summary>
  ''' Clicking the tray icon stops the reminders and brings the window back with whichever panel is
  ''' current.
  ''' </summary>
  Private Sub NotifyIcon1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
    RemindToInstallUpdate.Enabled = False
    NotifyIcon1.Visible = False
    Me.Show()
  End Sub

  Private Sub RemindToInstallUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemindToInstallUpdate.Tick
    RemindToInstallHelper()
  End Sub

  ''' <summary>
  ''' Shows the "download complete" balloon whenever the counter falls below 1, then resets it to
  ''' 14, so on timer ticks the balloon repeats every 15th tick.
  ''' </summary>
  Private Sub RemindToInstallHelper()
    RemindToInstallUpdatesMinutes -= 1
    If RemindToInstallUpdatesMinutes < 1 Then
      NotifyIcon1.Text = GetTranslate(True, "UPDATE", "UPDATES-DWNL-COMPLETE")
      NotifyIcon1.BalloonTipIcon = ToolTipIcon.Info
      NotifyIcon1.BalloonTipTitle = GetTranslate(True, "UPDATE", "UPDATES-DWNL-COMPLETE")
      NotifyIcon1.BalloonTipText = Replace(GetTranslate(True, "UPDATE", "CLICK-2-START-INSTALL"), "%PROGRAM%", "Clean Startup")
      NotifyIcon1.ShowBalloonTip(10000)
      RemindToInstallUpdatesMinutes = 14
    End If
  End Sub

#End Region

#Region "Panel6"

  Sub Panel6run()

    Label17.Text = GetTranslate(True, "UPDATE", "VERSION-ON-PC")
    Label7.Text = GetTranslate(True, "UPDATE", "UPDATES-TITLE")
    LinkLabel4.Text = GetTranslate(True, "SHORTCUTS", "WHATS-NEW")
    Button2.Text = GetTranslate(True, "COMMON", "CANCEL-BUTTON")

    Panel999run()

    ReportErrors2Server()
    ReportCIP2server()

    Dim X As String = Talk2server("version", "")

    ' A "=haltkey=" marker in the reply clears the stored encrypted activation key, whatever the
    ' rest of the reply says.
    If InStr(X, "=haltkey=") > 0 Then
      My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Milerex.com", "clesta-ak", "")
    End If

    If InStr(X, "=ok=") > 0 Then

      HideAllPanels()
      Panel6.Visible = True
      Application.DoEvents()

      ' The reply is split on "|": field 1 is the server version, field 2 a
      ' day/month/two-digit-year date, field 3 the download address and field 4 the size in bytes.
      ' For example "05/03/12" becomes "05 " + UPD-MONTH3 + " 2012", and 5242880 bytes shows as
      ' "5.00 Mb".
      Dim ServerDate As String = X.Split("|")(2)
      Dim DateText As String = ServerDate.Split("/")(0) & " " & GetTranslate(True, "UPDATE", "UPD-MONTH" & Int(ServerDate.Split("/")(1)).ToString) & " 20" & ServerDate.Split("/")(2)
      Label17.Text = Replace(Label17.Text, "%SERVER-SIZE%", Format(((X.Split("|")(4)) / 1024) / 1024, "##,##0.00").ToString & " Mb")

      Label17.Text = Replace(Label17.Text, "%SERVER-DATE%", DateText)
      Label17.Text = Replace(Label17.Text, "%SERVER-VER%", X.Split("|")(1))
      Label17.Text = Replace(Label17.Text, "%YOUR-VER%", Program_Version)

      ' Versions are compared as exact strings. An equal version clears NewVersionFile, so
      ' Panel6next closes the program; any difference counts as a newer version.
      If X.Split("|")(1) = Program_Version Then
        Label16.Text = GetTranslate(True, "UPDATE", "NO-NEW-VERSION")
        Panel6next.Text = GetTranslate(True, "COMMON", "CLOSE-BUTTON")
        NewVersionFile = ""
        Button2.Visible = False

      Else
        Label16.Text = GetTranslate(True, "UPDATE", "NEW-VERSION-FOUND")
        Panel6next.Text = GetTranslate(True, "COMMON", "NEXTBUTTON")
        NewVersionFile = X.Split("|")(3)
        NewVersionFileSize = X.Split("|")(4)
        PictureBox1.Image = New System.Drawing.Bitmap(IO.File.OpenRead(Application.StartupPath & "\AvalonGraphics\update1.jpg"))
      End If

      ' The time of the last successful check is saved in UTC Unix seconds, and only when the
      ' server answered "=ok=".
      SaveSet("RECENT-UPDATE", UnixTime(Date.UtcNow).ToString)

    Else
      Panel888run(GetTranslate(True, "COMMON", "FAILED-CONNECT-2-SERVER"))
    End If

  End Sub

  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
    Application.Exit()
  End Sub

  Private Sub Panel6next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel6next.Click
    If Len(NewVersionFile) = 0 Then
      Application.Exit()
    Else
      Panel3run()
    End If
  End Sub

  Private Sub LinkLabel4_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
    Process.Start(Talk2server("news", ""))
  End Sub

#End Region

#Region "Panel9"

	Sub Panel9run()

		PictureBox2.Image = New System.Drawing.Bitmap(IO.File.OpenRead(Application.StartupPath & "\AvalonGraphics\register2.jpg"))

		Label25.Text = GetTranslate(True, "BUY", "BUY-NOW-TITLE")

		Button8.Text = GetTranslate(True, "BUY", "BUY-NOW-GO")
		Button9.Text = GetTranslate(True, "BUY", "BUY-NOW-LATER")
		Button10.Text = GetTranslate(True, "BUY", "BUY-NOW-ENTER-KEY")

		Label29.Text = GetTranslate(True, "BUY", "BUY-NOW-WHY")
		Label26.Text = ""

		HideAllPanels()

		Panel9.Visible = True
		Application.DoEvents()

		Dim X As String = GetTranslate(True, "BUY", "BUY-SHAREWARE-TRIAL-LEFT")

    ' The trial day shown is 1-based: sf.InstalledForSec of 200000 gives Int(200000/86400)+1 = 3.
    ' The bar's maximum of 2592000 seconds is 30 x 86400, matching the 30 shown as NUMBER2.
    X = Replace(X, "%NUMBER1%", Int(sf.InstalledForSec / 86400) + 1)
    X = Replace(X, "%NUMBER2%", (30).ToString)

		Label26.Text = GetTranslate(True, "BUY", "BUY-SHAREWARE-2") & " " & GetTranslate(True, "BUY", "BUY-ENTER-KEY")
		Label31.Visible = True

    ProgressBar2.Visible = True
    ProgressBar2.Maximum = Int(2592000)

    ' Within the 30 days the bar shows the elapsed seconds in green; after that it is pinned full
    ' and shown in red.
    If sf.InstalledForSec < Int(2592000) Then
			X = X & " " & GetTranslate(True, "BUY", "BUY-TRIAL-ACTIVE")
      ProgressBar2.Value = sf.InstalledForSec
      Label31.ForeColor = Color.Green
		Else
      X = X & " " & GetTranslate(True, "BUY", "BUY-TRIAL-EXPIRED")
      ProgressBar2.Value = ProgressBar2.Maximum
      Label31.ForeColor = Color.Red
    End If

    Label31.Text = X

	End Sub

  Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
    Application.Exit()
  End Sub

  Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
    Process.Start(Talk2server("buy", ""))
  End Sub

  Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
    Panel8run()
  End Sub

#End Region

#Region "Panel888"

  ''' <summary>
  ''' Error screen; an empty ErrorText falls back to the generic translated error message, and its
  ''' Close button ends the application.
  ''' </summary>
  Sub Panel888run(ByVal ErrorText As String)

    Label8.Text = GetTranslate(True, "COMMON", "ERROR-OCCURED-TITLE")
    LinkLabel3.Text = GetTranslate(True, "SHORTCUTS", "CUST-SUPPORT")
    If Len(ErrorText) = 0 Then
      Label20.Text = GetTranslate(True, "COMMON", "ERROR-OCCURED-TEXT")
    Else
      Label20.Text = ErrorText
    End If
    Panel888next.Text = GetTranslate(True, "COMMON", "CLOSE-BUTTON")

    HideAllPanels()
    Panel888.Visible = True
    Application.DoEvents()

  End Sub

  Private Sub LinkLabel3_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
    Process.Start(Talk2server("help", ""))
  End Sub

  Private Sub Panel888next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel888next.Click
    Application.Exit()
  End Sub

#End Region

#Region "Panel100"

  ''' <summary>
  ''' Final screen for successful paths; an empty ThankYouText uses the default second thank-you
  ''' line, and Close ends the application.
  ''' </summary>
  Sub Panel100run(ByVal ThankYouText As String)

    Label3.Text = GetTranslate(True, "COMMON", "THANK-YOU")
    If Len(ThankYouText) = 0 Then
      Label14.Text = GetTranslate(True, "COMMON", "THANK-YOU-2")
    Else
      Label14.Text = ThankYouText
    End If
    Panel100next.Text = GetTranslate(True, "COMMON", "CLOSE-BUTTON")

    HideAllPanels()
    Panel100.Visible = True
    Application.DoEvents()

  End Sub

  Private Sub Panel100next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel100next.Click
    Application.Exit()
  End Sub

#End Region

#Region "Panel999"

  ''' <summary>
  ''' Loading screen shown before each blocking server call; DoEvents paints it before the call
  ''' starts.
  ''' </summary>
  Sub Panel999run()

    Label6.Text = GetTranslate(True, "COMMON", "LOADING-TITLE")
    Label11.Text = GetTranslate(True, "COMMON", "LOADING-TEXT")

    HideAllPanels()
    Panel999.Visible = True
    Application.DoEvents()

  End Sub
#End Region

#End Region

End Class
