' One test for each of the launcher's jobs, through Form1 as My.Application
' creates it, or through the built launcher started as a user starts it.
Public Class JobTests

    ''' <summary>
    ''' The trailing slash lets a program name be appended directly, as in Install("jmobile") &amp;
    ''' "HMIStudio.exe".
    ''' </summary>
    Private Shared Function Install(name As String) As String
        Return Path.Combine(Root, "stubs/installs/" & name & "/")
    End Function

    <Fact>
    Public Sub ListsTheKeptInstalls()
        ' Besides the stubs' two installs, adds one without a DisplayName and one called "Panel
        ' JMobile"; neither may appear among the rows.
        SetInstalls(True, {"nameless", Nothing, "1.0.0.0", "x/"}, {"panel", "Panel JMobile", "1.0.0.0", "x/"})
        Using form As Form1 = NewForm()
            Assert.Equal({"04.05.00.123 " & Install("jmobile"), "02.05.10.045 " & Install("n-design")}, Rows(form))
            ' The height follows the row count: with two rows it must be 90 plus twice a row's
            ' height.
            Assert.Equal(90 + form.ListView1.GetItemRect(0).Height * 2, form.Height)
        End Using
    End Sub

    <Fact>
    Public Sub StartsTheProjectOnTheCommandLineAfterTheCountdown()
        Dim project As String = Jpr("My Project.jpr", "v=""4.5.0.123""")
        Dim watch As Stopwatch = Stopwatch.StartNew()
        ' Unquoted: the launcher joins the path's two halves again.
        Assert.True(StartLauncher(project).WaitForExit(20000))
        ' The expected record is that install's HMIStudio.exe with the full project path, space
        ' included, inside one pair of brackets.
        Assert.Equal(Install("jmobile") & "HMIStudio.exe [" & project & "]", Started())
        ' The launcher waited out its countdown before exiting.
        Assert.True(watch.ElapsedMilliseconds > 3000)
    End Sub

    <Fact>
    Public Sub ChoosingAnotherRowStopsTheCountdown()
        Dim launcher As Process = StartLauncher(Jpr("countdown.jpr", "v=""4.5.0.123"""))
        ' Waits for the launcher's window by title and presses Down in it to move the selection.
        Xdotool("search --sync --name '^JMobileLauncher - ' key --window %1 Down")
        ' Six seconds on, the launcher still runs, and Started(0) finds nothing started.
        Assert.False(launcher.WaitForExit(6000))
        Assert.Equal("", Started(0))
    End Sub

    <Fact>
    Public Sub EnterOrDoubleClickStartsTheChosenVersionAndEscCloses()
        ' Resets the Uninstall key to the stubs' entries alone, so rows 0 and 1 are the jmobile
        ' and n-design installs whatever earlier tests wrote.
        SetInstalls(True)
        Using form As Form1 = NewForm()
            form.ListView1.Items(1).Selected = True
            ' Return goes to the form's own window while row 1 is selected.
            Xdotool("key --window", form.Handle, "Return")
            Assert.Equal(Install("n-design") & "HMIStudio.exe []", Started())
            Assert.True(form.IsDisposed)
        End Using
        Using form As Form1 = NewForm()
            ' Five pixels inside the first row, in screen coordinates for the pointer.
            Dim row As Point = form.ListView1.PointToScreen(form.ListView1.GetItemRect(0).Location + New Size(5, 5))
            Xdotool("mousemove", row.X, row.Y, "click --repeat 2 1")
            Assert.Equal(Install("jmobile") & "HMIStudio.exe []", Started())
        End Using
        ' Esc, in a launcher of its own: Mono now and then fails to set the X locale modifiers, says so,
        ' and its windows then take no Esc; such a launcher is started again.
        Dim closed As Boolean
        For attempt As Integer = 1 To 3
            Dim launcher As Process = StartLauncher()
            Xdotool("search --sync --onlyvisible --name '^JMobileLauncher - ' key --window %1 Escape")
            closed = launcher.WaitForExit(5000)
            EndLaunchers()
            ' The error stream is read only after the launcher was ended, so ReadToEnd returns;
            ' any other cause of staying open stops the retries at once.
            If closed OrElse Not launcher.StandardError.ReadToEnd().Contains("Could not set X locale modifiers") Then Exit For
        Next
        Assert.True(closed)
        Assert.Equal("", Started(0))
    End Sub

    <Fact>
    Public Sub OpensAProjectFromTheMenuAndStartsTheMatchingVersion()
        SetInstalls(True)
        Dim project As String = Jpr("menu.jpr", "ver=""2051045""")
        Using form As Form1 = NewForm()
            Assert.Empty(AnswerDialogs(project, AddressOf form.SelectProjectToolStripMenuItem.PerformClick))
            Assert.Equal("menu.jpr", form.ToolStripStatusLabel1.Text)
            Assert.Equal("02.05.10.045", form.ToolStripStatusVersion.Text)
            Assert.Equal(Color.Lime, form.ListView1.Items(1).BackColor)
            ' Nothing starts in the first 0.8 seconds; the matched version waits for the
            ' countdown.
            Assert.Equal("", Started(0.8))
            Assert.Equal(Install("n-design") & "HMIStudio.exe [" & project & "]", Started())
            Assert.True(form.IsDisposed)
        End Using
    End Sub

    <Theory>
    <InlineData(1, "\runtime\WIN32\HMI.exe")>
    <InlineData(2, "\runtime\Client_WIN32\HMIClient.exe")>
    <InlineData(3, "unins000.exe")>
    Public Sub MenuStartsTheSelectedInstallsProgramWithTheProject(item As Integer, program As String)
        SetInstalls(True)
        Dim project As String = Jpr("other version.jpr", "v=""9.9.9.9""")
        Using form As Form1 = NewForm()
            AnswerDialogs(project, AddressOf form.SelectProjectToolStripMenuItem.PerformClick)
            form.ListView1.Items(1).Selected = True
            form.ContextMenuStrip1.Items(item).PerformClick()
            ' The expected path is compared with forward slashes.
            Assert.Equal(Install("n-design") & program.Replace("\", "/") & " [" & project & "]", Started())
            Assert.True(form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub TheWindowOpensWhereItWasLeft()
        Dim launcher As Process = StartLauncher()
        ' Left by a double-click on the first row, which starts its install and exits (Esc may not reach it; see above).
        Xdotool("search --sync --onlyvisible --name '^JMobileLauncher - ' windowmove %1 321 234 mousemove --window %1 100 40 click --repeat 2 1")
        Assert.True(launcher.WaitForExit(10000))
        ' Clears this launcher's record so later Started calls do not see it.
        Started()
        ' Left running; the next StartLauncher or the end of the run ends it.
        StartLauncher()
        Assert.Contains("Position: 321,234 ", Xdotool("search --sync --name '^JMobileLauncher - ' getwindowgeometry %1"))
    End Sub

End Class

' The rules and error paths that the jobs rest on.
Public Class RuleTests

    <Fact>
    Public Sub VersionsAreNormalisedAndSortedDescending()
        SetInstalls(False, {"a", "JMobile 5", "45012", "a/"}, {"b", "JMobile 7", "2051045", "b/"}, {"c", "N-Design 8", "10203045", "c/"},
                    {"d", "JMobile dotted", "4.5.0.7", "d/"}, {"e", "JMobile malformed", "123456", "e/"}, {"f", "JMobile short", "4.5", "f/"})
        Using form As Form1 = NewForm()
            ' Sorted on the normalised text from highest to lowest, so the zeroed version comes
            ' last.
            Assert.Equal({"10.20.30.045 c/", "04.50.12.000 a/", "04.05.00.007 d/", "04.05.00.000 f/", "02.05.10.045 b/", "00.00.00.000 e/"}, Rows(form))
        End Using
    End Sub

    <Fact>
    Public Sub NoKeptInstallShowsOneRow()
        SetInstalls(False, {"cloud", "JMobile Cloud", "1.0.0.0", "x/"})
        Using form As Form1 = NewForm()
            ' Rows joins item text and first subitem with a space, so this is "-" followed by the
            ' message.
            Assert.Equal({"- No JMobile software installation detected"}, Rows(form))
        End Using
    End Sub

    ' "v" before "ver"; "**.**.**.***" where neither is read; no install of that version: red label.
    <Theory>
    <InlineData("v=""4.5.0.123"" ver=""2051045""", "04.05.00.123", 0)>
    <InlineData("ver=""2051045""", "02.05.10.045", 1)>
    <InlineData("", "**.**.**.***", -1)>
    <InlineData("v=""9.9.9.9""", "09.09.09.009", -1)>
    Public Sub TheProjectsVersionPicksTheRow(attributes As String, label As String, row As Integer)
        SetInstalls(True)
        Using form As Form1 = NewForm()
            AnswerDialogs(Jpr("version.jpr", attributes), AddressOf form.SelectProjectToolStripMenuItem.PerformClick)
            Assert.Equal(label, form.ToolStripStatusVersion.Text)
            ' Exactly the expected row is lime, or none when row is negative.
            Assert.Equal(If(row < 0, {}, {row}), Enumerable.Range(0, 2).Where(Function(i) form.ListView1.Items(i).BackColor = Color.Lime))
            ' The version label is red exactly when no row matches.
            Assert.Equal(row < 0, form.ToolStripStatusVersion.BackColor = Color.Red)
        End Using
    End Sub

    <Fact>
    Public Sub AProjectThatIsNotXmlShowsTheException()
        SetInstalls(True)
        Dim project As String = Path.Combine(Temp, "broken.jpr")
        File.WriteAllText(project, "not xml")
        Using form As Form1 = NewForm()
            ' One message box beginning "Exception: ", and the label shows "-" rather than
            ' "**.**.**.***".
            Assert.StartsWith("Exception: ", Assert.Single(AnswerDialogs(project, AddressOf form.SelectProjectToolStripMenuItem.PerformClick)))
            Assert.Equal("-", form.ToolStripStatusVersion.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AnArgumentThatIsNotAJprLoadsNothing()
        ' The extension check is case-sensitive.
        Dim launcher As Process = StartLauncher(Jpr("upper.JPR", "v=""4.5.0.123"""))
        Assert.NotEmpty(Xdotool("search --sync --name '^JMobileLauncher$'"))
        ' Still open after five seconds, with nothing started.
        Assert.False(launcher.WaitForExit(5000))
        Assert.Equal("", Started(0))
    End Sub

    <Fact>
    Public Sub APlaceOnNoScreenIsReset()
        ' My.Settings is shared with the form, since the form runs in this process.
        My.Settings.MainFormLocation = New Point(-5000, -5000)
        Using form As Form1 = NewForm()
            ' The form moves to the origin and writes that place back to the setting.
            Assert.Equal(New Point(0, 0), form.Location)
            Assert.Equal(New Point(0, 0), My.Settings.MainFormLocation)
        End Using
    End Sub

End Class
