Imports System.Threading

''' <summary>The rescan timer, the password check and settings recovery, which the main window rests on.</summary>
Public Class RuleTests

    <Fact>
    Public Sub TagManager_RefusesAHeldEpcUntilRemoveTimeOutPassesWithoutIt()
        ' Remove_TimeOut is 300 ms, and the sleeps below are measured against it.
        Dim manager As New TagManager(0, 300, 15000, 7500)

        ' At 0 ms A is new, so it is held from now on.
        Assert.Equal(0, manager.AddTag("A"))
        Thread.Sleep(200)
        ' At about 200 ms, 200 < 300, so A is still held and its time is renewed.
        Assert.NotEqual(0, manager.AddTag("A"))
        Thread.Sleep(200)
        ' This is again 200 ms after the renewal, so A is still held, although 400 ms have passed
        ' since it was first added.
        Assert.NotEqual(0, manager.AddTag("A"))
        ' B has its own entry, so A being held doesn't affect it.
        Assert.Equal(0, manager.AddTag("B"))
        Thread.Sleep(400)
        ' 400 ms without A is past 300, so A counts as new again.
        Assert.Equal(0, manager.AddTag("A"))
    End Sub

    ''' <summary>Exposes FrmMain's own password check.</summary>
    Private Class PasswordCheck
        Inherits FrmMain

        ''' <summary>
        ''' Answers the password dialog with answer, or cancels it when answer is Nothing, then runs
        ''' FrmMain's check against hash.
        ''' </summary>
        Public Function Check(hash As String, answer As String, ByRef cancelled As Boolean) As Boolean
            Using New DialogAnswerer(
                Sub(dialog)
                    If TypeOf dialog Is FrmEnterPassword Then
                        dialog.Controls("txtPassword").Text = answer
                        ' Setting a TextBox's Text to Nothing leaves it empty.
                        If answer Is Nothing Then dialog.CancelButton.PerformClick() Else dialog.AcceptButton.PerformClick()
                    Else
                        ' Any other dialog the check opens is closed so that the check can return.
                        dialog.Close()
                    End If
                End Sub)
                ' Called inside the Using so that the answerer is still running while the modal
                ' dialog is open.
                Return CheckPasswordEntry(hash, cancelled)
            End Using
        End Function
    End Class

    <Fact>
    Public Sub Password_OnlyTheOneWhoseHashIsStoredPasses()
        Const SecretHash = "2bb1b87d13acad6621975845e70f331de99e587ba9d7a8235e210fccde5a0411"
        Dim cancelled As Boolean
        ' The form is only constructed, never shown, and is disposed at the end.
        Using check As New PasswordCheck
            Assert.True(check.Check(SecretHash, "secret", cancelled))
            ' A change of case is enough to fail.
            Assert.False(check.Check(SecretHash, "Secret", cancelled))
            Assert.False(check.Check(SecretHash, "", cancelled))
            ' An empty answer fails against the configured code too.
            Assert.False(check.Check(App.Configuration.InstalledResourceCode, "", cancelled))
            ' Every answer above was accepted, not cancelled, so cancelled stays False.
            Assert.False(cancelled)
            Assert.False(check.Check(SecretHash, Nothing, cancelled))
            ' Only the cancelled dialog sets it.
            Assert.True(cancelled)
        End Using
    End Sub

    <Fact>
    Public Sub UnreadableSettings_AreSetAsideAndReplacedByDefaults()
        ' The settings file path comes from the Westwind configuration provider.
        Dim configFile = CType(App.Configuration.Provider, Westwind.Utilities.Configuration.ConfigurationFileConfigurationProvider(Of AppConfig)).ConfigurationFile
        Dim folder = Path.GetDirectoryName(configFile)
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SyritecKeyboardWedgeTagCheck.exe")
        Dim log = Path.ChangeExtension(exe, ".log")
        ' Cleared first so that the count of set-aside files equals the run number.
        For Each setAside In Directory.GetFiles(folder, "Config.settings.*.old")
            File.Delete(setAside)
        Next

        ' The second time on the same day, the file is set aside beside the first one.
        For run = 1 To 2
            File.Delete(log)
            App.Configuration.SetDefaults()
            App.Configuration.Write()
            ' Defaults write Bounds as "0, 0, 0, 0"; replacing that with zz gives a value the
            ' program can't read back.
            File.WriteAllText(configFile, File.ReadAllText(configFile).Replace("key=""Bounds"" value=""0, 0, 0, 0""", "key=""Bounds"" value=""zz"""))
            ' Proves the replacement happened, since Replace silently does nothing if the text
            ' differs.
            Assert.Contains("""zz""", File.ReadAllText(configFile))

            ' Run as its own process under mono, so the program loads the broken file at its own
            ' start.
            Dim start As New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False}
            start.EnvironmentVariables("MXE_FIELD_FILE") = FieldFile
            Using program = Process.Start(start)
                ' The program is killed before the assert, so it never outlives a failed check.
                Dim logged = WaitFor(Function() File.Exists(log) AndAlso File.ReadAllText(log).Contains("overwritten by default settings"), 20000)
                program.Kill()
                Assert.True(logged)
            End Using

            Dim setAsides = Directory.GetFiles(folder, "Config.settings.*.old")
            ' The second run adds a file beside the first instead of replacing it.
            Assert.Equal(run, setAsides.Length)
            ' Single picks the one set-aside file whose path the fresh log names, and that file
            ' must hold the bad value.
            Assert.Contains("""zz""", File.ReadAllText(setAsides.Single(Function(f) File.ReadAllText(log).Contains(f))))
            ' The program rewrote the settings with defaults, so Bounds is back to empty.
            Assert.True(Saved().Bounds.IsEmpty)
        Next
    End Sub
End Class
