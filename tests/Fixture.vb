Imports Microsoft.Win32

' The tests' data and the user's hands: a registry copied from stubs/registry into a temporary folder,
' the stand-ins' record, .jpr files, and the keys, dialogs and child processes that a user drives.
Module Fixture

    Public Root, Temp As String
    Const UninstallKey As String = "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
    ReadOnly ValueNames() As String = {"DisplayName", "DisplayVersion", "InstallLocation"}
    ReadOnly StubInstalls As New List(Of String())

    Sub Init()
        Root = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(Root, "stubs"))
            Root = Path.GetDirectoryName(Root.TrimEnd("/"c))
        Loop
        Temp = Path.Combine(Path.GetTempPath(), "jmobile-launcher-tests-" & Process.GetCurrentProcess().Id)
        My.Computer.FileSystem.CopyDirectory(Path.Combine(Root, "stubs", "registry"), Path.Combine(Temp, "registry"))
        ' Read by Mono when the registry is first used; inherited by the child processes.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Temp, "registry"))
        Environment.SetEnvironmentVariable("STUBS", Path.Combine(Root, "stubs"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Temp)
        Environment.SetEnvironmentVariable("STANDIN_LOG", Path.Combine(Temp, "started.log"))
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(UninstallKey)
            For Each name As String In key.GetSubKeyNames()
                Dim entry As RegistryKey = key.OpenSubKey(name)
                StubInstalls.Add({name}.Concat(ValueNames.Select(Function(v) CStr(entry.GetValue(v)))).ToArray())
            Next
        End Using
    End Sub

    ' Makes the Uninstall key hold the stubs' entries (where withStubs) and the given ones:
    ' {key name, DisplayName, DisplayVersion, InstallLocation}, Nothing for a missing value.
    Sub SetInstalls(withStubs As Boolean, ParamArray entries As String()())
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(UninstallKey, True)
            For Each name As String In key.GetSubKeyNames()
                key.DeleteSubKeyTree(name)
            Next
            For Each entry As String() In If(withStubs, StubInstalls.Concat(entries), entries)
                Using subKey As RegistryKey = key.CreateSubKey(entry(0))
                    For i As Integer = 0 To 2
                        If entry(i + 1) IsNot Nothing Then subKey.SetValue(ValueNames(i), entry(i + 1))
                    Next
                End Using
            Next
            key.Flush()
        End Using
    End Sub

    Function Jpr(fileName As String, wgtStyleAttributes As String) As String
        Jpr = Path.Combine(Temp, fileName)
        File.WriteAllText(Jpr, "<wgtPage><object><wgtStyle " & wgtStyleAttributes & " /></object></wgtPage>")
    End Function

    ' Form1 as My.Application makes it: created, shown, loaded.
    Function NewForm() As Form1
        NewForm = New Form1()
        NewForm.Show()
        Pump(0.3)
    End Function

    Function Rows(form As Form1) As String()
        Return form.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).ToArray()
    End Function

    Sub Pump(seconds As Double, Optional until As Func(Of Boolean) = Nothing)
        Dim endAt As Date = Now.AddSeconds(seconds)
        Do While Now < endAt AndAlso (until Is Nothing OrElse Not until())
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ' The lines that the stand-ins recorded since the last call, waiting up to the given time for one.
    Function Started(Optional seconds As Double = 5) As String
        Dim log As String = Environment.GetEnvironmentVariable("STANDIN_LOG")
        Pump(seconds, Function() File.Exists(log) AndAlso File.ReadAllText(log).EndsWith(vbLf))
        If Not File.Exists(log) Then Return ""
        Started = File.ReadAllText(log).Trim()
        File.Delete(log)
    End Function

    ' Does what the user does in the dialogs that the action opens: types the path into the file
    ' dialog and chooses Open; closes each message box. Returns the message boxes' texts.
    Function AnswerDialogs(jprPath As String, action As Action) As List(Of String)
        Dim messages As New List(Of String)
        Dim answered As Boolean
        Using timer As New Timer With {.Interval = 200, .Enabled = True}
            AddHandler timer.Tick, Sub()
                                       For Each dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                                           If dialog.Text = "Open" Then
                                               If answered Then Continue For
                                               answered = True
                                               dialog.ActiveControl.Text = jprPath
                                               ' Clicked from the message loop, so that the timer ticks on in the message box that follows.
                                               dialog.BeginInvoke(New Action(AddressOf dialog.AcceptButton.PerformClick))
                                           Else
                                               ' Mono's message box keeps its text in this field.
                                               messages.Add(dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog))
                                               dialog.Close()
                                           End If
                                       Next
                                   End Sub
            action()
        End Using
        Return messages
    End Function

    ' Keys, clicks and window queries as a user's, through the X server; returns what xdotool printed.
    Function Xdotool(ParamArray args As Object()) As String
        Dim info As New ProcessStartInfo("xdotool", String.Join(" ", args)) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using run As Process = Process.Start(info)
            Xdotool = run.StandardOutput.ReadToEnd()
            run.WaitForExit()
        End Using
        Pump(0.3)
    End Function

    ReadOnly Launchers As New List(Of Process)

    ' Starts the built launcher as a user does, against the stubs' registry, with the given arguments;
    ' ends the ones that an earlier test left running first.
    Function StartLauncher(ParamArray args As String()) As Process
        EndLaunchers()
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JMobileLauncher.exe") & """ " & String.Join(" ", args)) With {.UseShellExecute = False, .RedirectStandardError = True}
        info.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(Root, "stubs", "registry")
        StartLauncher = Process.Start(info)
        Launchers.Add(StartLauncher)
    End Function

    Sub EndLaunchers()
        For Each launcher As Process In Launchers.Where(Function(p) Not p.HasExited)
            launcher.Kill()
        Next
        Launchers.Clear()
    End Sub

End Module
