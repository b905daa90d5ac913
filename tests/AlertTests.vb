Imports GarviTec

''' <summary>Issue 4's jobs: alerts by sound, log file and e-mail, and the Help menu.</summary>
Public Class AlertTests

    ''' <summary>
    ''' Starts from Nothing, so whatever GetKey leaves in the variable is what comes back. Its
    ''' Boolean result is dropped, which lets the asserts compare the stored text directly.
    ''' </summary>
    Private Shared Function Setting(ByVal name As String) As String
        Dim value As String = Nothing
        RegFunctions.GetKey(name, value)
        Return value
    End Function

    <Fact>
    Public Sub SoundPlaysTheChosenWaveFileOnEachFailure()
        ' Points ALSA at the config in the stubs folder, four levels above the folder of the test
        ' assembly. It is set before any sound plays, so the played samples land in the raw file
        ' that the test watches below.
        Dim stub As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(New Uri(GetType(AlertTests).Assembly.CodeBase).LocalPath), "../../../../stubs/asound.conf"))
        Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", stub)
        Dim played As String = "/tmp/GarviTec-sound.raw"
        ' Deleting the raw file first means that any bytes found later come from this test's pass.
        File.Delete(played)
        Dim site As New WebSite
        Dim win As MainWin = Start("Interval", "300")
        Dim wav As String = Path.Combine(DataPath, "alert.wav")
        ' Builds a one-second PCM WAV as the RIFF format lays it out. The header carries a chunk
        ' size of 36 + 8000 and a 16-byte fmt chunk: format 1, one channel, 8000 samples and 8000
        ' bytes a second, block align 1, 8 bits. An 8000-byte data chunk of zeros follows.
        Using w As New BinaryWriter(File.Create(wav))
            w.Write(Text.Encoding.ASCII.GetBytes("RIFF")) : w.Write(36 + 8000) : w.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
            w.Write(16) : w.Write(1S) : w.Write(1S) : w.Write(8000) : w.Write(8000) : w.Write(1S) : w.Write(8S)
            w.Write(Text.Encoding.ASCII.GetBytes("data")) : w.Write(8000) : w.Write(New Byte(7999) {})
        End Using
        ' The first OK has sound enabled but no file name, and it is expected to raise "No Sound
        ' File". Only the second answer, which gives the WAV path, lets OK save both SoundEnabled
        ' and SoundFile.
        Answer(Sub() win.mnuNotifySound.PerformClick(),
               Sub(f)
                   CType(f, SoundDialog).chkbxSndEnabled.Checked = True
                   CType(f, SoundDialog).btnOK.PerformClick()
               End Sub, Box("No Sound File"),
               Sub(f)
                   CType(f, SoundDialog).txtbxSoundFileName.Text = wav
                   CType(f, SoundDialog).btnOK.PerformClick()
               End Sub)
        Assert.Equal("True", Setting("SoundEnabled"))
        Assert.Equal(wav, Setting("SoundFile"))
        AddSite(win, "Missing", site.Url & "missing")
        ' SoundPlayer.Play returns at once, so the pass finishes before the samples are out. That
        ' is why the test then polls for 4000 bytes, half of the 8000-byte data chunk.
        RunPass(win, 1)
        ' The stand-in writes the samples a buffer (half a second) at a time.
        WaitFor(Function() File.Exists(played) AndAlso New FileInfo(played).Length >= 4000)
        win.Close()
    End Sub

    <Fact>
    Public Sub ErrorLogAppendsALineForEachFailureInTheTypedFormat()
        Dim site As New WebSite
        ' ErrLogFile is stored empty, so the dialog has no earlier name to fall back on when
        ' logging is turned on.
        Dim win As MainWin = Start("Interval", "300", "ErrLogFile", "")
        ' The base name has no extension. The extension typed in the dialog picks the format,
        ' while ErrLogFile keeps only this base name.
        Dim log As String = Path.Combine(DataPath, "errors")
        ' Builds a dialog answer that turns logging on, types the given file name and presses OK.
        ' It is used for both the .csv and the .txt choices.
        Dim choose As Func(Of String, Action(Of Form)) =
            Function(name) Sub(f)
                               CType(f, FileDialog).chkbxErrLogEnabled.Checked = True
                               CType(f, FileDialog).txtbxErrLogFileName.Text = name
                               CType(f, FileDialog).btnOK.PerformClick()
                           End Sub
        ' With no name stored, turning logging on is refused until a name is given.
        Answer(Sub() win.mnuNotifyFile.PerformClick(),
               Sub(f)
                   CType(f, FileDialog).chkbxErrLogEnabled.Checked = True
                   CType(f, FileDialog).btnOK.PerformClick()
               End Sub, Box("No Error Log File"), choose(log & ".csv"))
        Assert.Equal("True", Setting("ErrLogEnabled"))
        ' Choosing the .csv file stored the bare base name, so the format has to be held apart
        ' from the name.
        Assert.Equal(log, Setting("ErrLogFile"))
        AddSite(win, "Missing", site.Url & "missing")
        RunPass(win, 1)
        ' In the CSV line each field is quoted and commas separate the fields: first the site
        ' name, then the URL, then the rest.
        Assert.StartsWith("""Missing"",""" & site.Url & "missing"",""", File.ReadAllText(log & ".csv"))

        ' Typing .txt switches the log to tab-separated text and stores ErrLogExt as "2".
        Answer(Sub() win.mnuNotifyFile.PerformClick(), choose(log & ".txt"))
        Assert.Equal("2", Setting("ErrLogExt"))
        RunPass(win, 2)
        RunPass(win, 3)
        ' The .txt file is new after the switch, and two failing passes give exactly two lines. So
        ' this format writes no header line, and the second line is a record.
        Dim lines As String() = File.ReadAllLines(log & ".txt")
        Assert.Equal(2, lines.Length)
        Assert.StartsWith("Missing" & vbTab & site.Url & "missing" & vbTab, lines(1))
        win.Close()
    End Sub

    <Fact>
    Public Sub MailDialogChecksAndSavesTheSettingsAndSendsATestMessage()
        Dim server As New MailServer
        Dim win As MainWin = Start()
        ' Fills every field the dialog checks: enabled, server, the test server's port, sender,
        ' recipient, auth type index 2 and the given user name with a password. Then it presses
        ' OK.
        Dim fill As Func(Of String, Action(Of Form)) =
            Function(userName) Sub(f)
                               Dim dlg As MailDialog = CType(f, MailDialog)
                               dlg.chkbxErrEmailEnabled.Checked = True
                               dlg.txtbxMailServer.Text = "127.0.0.1"
                               dlg.txtbxPort.Text = server.Port.ToString
                               dlg.txtbxMailFrom.Text = "monitor@example.com"
                               dlg.txtbxSendTo.Text = "ops@example.com"
                               dlg.selAuthType.SelectedIndex = 2
                               dlg.txtbxAuthUser.Text = userName
                               dlg.txtbxAuthPwd.Text = "secret"
                               dlg.btnOK.PerformClick()
                           End Sub
        ' Each answer meets the next check. Enabling with no server gives "No Mail Server". Auth
        ' type 2 with an empty user gives "No User Name". A test send with no port fails, and a
        ' test send with the real port succeeds. Only the last answer, with user "ops", saves.
        Answer(Sub() win.mnuNotifyEmail.PerformClick(),
               Sub(f)
                   CType(f, MailDialog).chkbxErrEmailEnabled.Checked = True
                   CType(f, MailDialog).btnOK.PerformClick()
               End Sub, Box("No Mail Server"),
               fill(""), Box("No User Name"),
               Sub(f)
                   CType(f, MailDialog).txtbxPort.Text = ""
                   Press(f, "Test Email")
               End Sub, Box("Email Test Failed"),
               Sub(f)
                   ' A failed test send leaves OK usable, so the settings can still be corrected
                   ' and saved.
                   Assert.True(CType(f, MailDialog).btnOK.Enabled)
                   CType(f, MailDialog).txtbxPort.Text = server.Port.ToString
                   Press(f, "Test Email")
               End Sub, Box("Email Test Successful"),
               fill("ops"))
        ' The successful test mail reached the server, which recorded its subject header.
        Assert.Contains("Subject: Orbis Monitor Mail Test", server.Text)
        Assert.Equal("True", Setting("MailEnabled"))
        Assert.Equal("2", Setting("MailAuthType"))
        Dim user As String = Nothing
        ' MailUser is stored encrypted. Read with the third argument True it gives "ops", while a
        ' plain read gives other text.
        Assert.True(RegFunctions.GetKey("MailUser", user, True))
        Assert.Equal("ops", user)
        Assert.NotEqual("ops", Setting("MailUser"))
        ' Exiting through the menu and starting again shows that the encrypted user and password
        ' are decrypted back into the dialog.
        win.mnuFileExit.PerformClick()
        win = Restart()
        Answer(Sub() win.mnuNotifyEmail.PerformClick(),
               Sub(f)
                   Assert.Equal("ops", CType(f, MailDialog).txtbxAuthUser.Text)
                   Assert.Equal("secret", CType(f, MailDialog).txtbxAuthPwd.Text)
                   Press(f, "Cancel")
               End Sub)
        win.Close()
    End Sub

    <Fact>
    Public Sub EachFailureSendsAnAlertAndAFailedSendShowsTheReason()
        Dim site As New WebSite
        Dim server As New MailServer
        ' MailTo mixes a bare address with a display-name form. The RCPT lines asserted below
        ' carry only the addresses, in list order.
        Dim win As MainWin = Start("Interval", "300", "MailEnabled", "True", "MailServer", "127.0.0.1",
                                   "MailPort", server.Port.ToString, "MailFrom", "monitor@example.com",
                                   "MailTo", "ops@example.com, Boss <boss@example.com>")
        AddSite(win, "Missing", site.Url & "missing")
        RunPass(win, 1)
        Dim mail As String = server.Text
        Assert.Contains("RCPT TO: ops@example.com" & vbLf & "RCPT TO: boss@example.com", mail)
        Assert.Contains("Subject: Website error - 'Missing'.", mail)
        Assert.Contains("Content-Type: text/plain", mail)
        ' Each alert carries both a plain-text and an HTML part.
        Assert.Contains("Content-Type: text/html", mail)

        ' With RCPT refused, the second pass cannot send. The error dialog then shows the server's
        ' own "550 refused" reply.
        server.Refuse = "RCPT"
        RunPass(win, 2)
        ' Single() also fails if more or fewer than one error dialog is open.
        Dim shown As ErrorDialog = Application.OpenForms.OfType(Of ErrorDialog).Single()
        Assert.Contains("550 refused", shown.lblMessage.Text)
        shown.btnOK.PerformClick()
        ' After the first dialog is closed with OK, the third pass is still refused and again
        ' leaves exactly one error dialog open.
        RunPass(win, 3)
        Assert.Single(Application.OpenForms.OfType(Of ErrorDialog))
        win.Close()
    End Sub

    <Fact>
    Public Sub HelpShowsAboutSupportAndRefusesAnInvalidRegistrationCode()
        Dim win As MainWin = Start()
        Answer(Sub() win.mnuHelpAbout.PerformClick(),
               Sub(f)
                   Dim about As AboutForm = CType(f, AboutForm)
                   Assert.Equal("Northwind Software", about.lblCompany.Text)
                   Assert.Contains("Northwind Software", about.lblCopyright.Text)
                   Assert.NotEqual("Assembly Description", about.lblDescription.Text)
                   Assert.Equal("Version: 1.0.0", about.lblVersion.Text)
                   about.btnOK.PerformClick()
               End Sub)
        Answer(Sub() win.mnuHelpSupport.PerformClick(),
               Sub(f)
                   ' The support link carries the same address that the support form's constructor
                   ' sets.
                   Assert.Equal("http://www.northwind.example/", CType(f, support).lnkSupport.Links(0).LinkData)
                   Press(f, "OK")
               End Sub)
        Dim productID As String = Nothing
        ' The product ID must already be stored for the machine, and the registration dialog must
        ' show that same ID.
        Assert.True(AppRegistration.GetKey("ProgID", productID))
        Answer(Sub() win.mnuHelpRegistration.PerformClick(),
               Sub(f)
                   Dim dlg As RegistrationDialog = CType(f, RegistrationDialog)
                   Assert.Equal(productID, dlg.lblProdID.Text)
                   ' A code in the right four-group shape but not valid is refused with "Invalid
                   ' Registration". The dialog then comes back with the code box cleared.
                   dlg.txtbxRegistrationCode.Text = "1234-5678-9012-3456"
                   dlg.btnOK.PerformClick()
               End Sub, Box("Invalid Registration"),
               Sub(f)
                   Assert.Equal("", CType(f, RegistrationDialog).txtbxRegistrationCode.Text)
                   Press(f, "Cancel")
               End Sub)
        win.Close()
    End Sub

    <Fact>
    Public Sub HelpContentsAndCommonResponseCodesOpenTheCompiledHelpFile()
        ' Run from the output folder, as the README starts the program; the viewer records the
        ' name it is given and the first bytes of that file.
        Environment.CurrentDirectory = Path.GetDirectoryName(New Uri(GetType(AlertTests).Assembly.CodeBase).LocalPath)
        Dim win As MainWin = Start()
        Dim viewer As String = Path.Combine(DataPath, "viewer.sh")
        Dim opened As String = Path.Combine(DataPath, "opened")
        ' The viewer script appends one line to the opened file for each call: the name it was
        ' given and the first four bytes of that file. This proves both the name and the file's
        ' content.
        File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1 $(head -c 4 ""$1"")"" >> '" & opened & "'" & vbLf)
        Process.Start("chmod", "+x " & viewer).WaitForExit()
        ' Help requests are sent to this script through the variable, so no real viewer is needed.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        win.mnuHelpContents.PerformClick()
        WaitFor(Function() File.Exists(opened))
        ' Common Response Codes is offered only while results are shown, so the results view is
        ' picked first.
        win.mnuViewResults.PerformClick()
        win.mnuCommonResp.PerformClick()
        WaitFor(Function() File.ReadAllLines(opened).Length = 2)
        ' Both menu items open the same compiled help file, found by its bare name from the output
        ' folder.
        Assert.Equal({"355Mon.chm ITSF", "355Mon.chm ITSF"}, File.ReadAllLines(opened))
        win.Close()
    End Sub

End Class
