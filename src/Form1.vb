' Lists the JMobile and N-Design installations recorded in the machine's uninstall registry, each
' as a normalized version and its install folder, and matches them against the version stored in a
' .jpr project file. A project comes from the command line at load or from the open-file dialog,
' and ProcesJPR reads its version, highlights the matching row and arms the launch timers. From
' the command line, Timer1 runs the progress bar as a countdown and then hands over to Timer2;
' from the dialog, Timer2 starts at once. Timer2 launches HMIStudio from the matched folder.
' Changing the list selection cancels the countdown, and every launch action ends the application.
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Xml

Public Class Form1

    ''' <summary>
    ''' Full path of the current project; stays empty until a valid .jpr is given, and is passed in
    ''' quotes to the launched programs.
    ''' </summary>
    Dim sJpr As String
    Dim sVer As String = ""
    ''' <summary>
    ''' Fixed form size computed at load; Form1_Resize forces the form back to it on every resize.
    ''' </summary>
    Dim iHeight As Int16
    Dim iMaxW As Int16 = 0
    ''' <summary>
    ''' Install folder of the row matching the project version, used by Timer2 for the automatic
    ''' launch.
    ''' </summary>
    Dim sAutoStartPath As String = ""

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.Title & " - " & My.Application.Info.Version.ToString
        Me.MaximizeBox = False

        ' Check to see if the main form's last position is still visible.
        Dim foundVisible As Boolean
        ' Only the top-left corner is tested: the form counts as visible if any screen contains
        ' that point.
        For Each scrn As Screen In Screen.AllScreens
            If scrn.Bounds.Contains(My.Settings.MainFormLocation.X, _
                My.Settings.MainFormLocation.Y) Then
                foundVisible = True
            End If
        Next

        ' If the last position isn't visible, reset it to the default value.
        If Not foundVisible Then
            ' Reset restores every setting; the form is put at the default place as well, since
            ' Mono's binding does not bring the reset value back to the bound Location.
            My.Settings.Reset()
            Me.Location = My.Settings.MainFormLocation
        End If

        ToolStripStatusLabel1.Text = "-"
        ToolStripStatusVersion.Text = "-"
        ToolStripProgressBar1.Visible = False
        ToolStripLabelAutoStart.Visible = False

        ' Learn what kind of OS - x64 or x86
        Dim iOSBitV As Integer = Marshal.SizeOf(GetType(IntPtr)) * 8
        Dim regKey As RegistryKey
        Dim regValue As String

        If iOSBitV = 64 Then
            regKey = Registry.LocalMachine.OpenSubKey("Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall", False)
        Else
            regKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall", False)
        End If

        ' Each row holds the version normalized by verFix, so it compares directly with a
        ' project's version, and the install location. A key without DisplayName yields Nothing,
        ' which Left turns into an empty string, so that key is skipped.
        For Each subKeyName In regKey.GetSubKeyNames()
            Dim subKey As RegistryKey = regKey.OpenSubKey(subKeyName)
            regValue = subKey.GetValue("DisplayName")

            If (Strings.Left(regValue, 7) = "JMobile" And InStr(regValue, "Cloud") < 1) Or Strings.Left(regValue, 8) = "N-Design" Then
                Dim regItem(2) As String

                regItem(0) = verFix(subKey.GetValue("DisplayVersion"))
                regItem(1) = subKey.GetValue("InstallLocation")

                Dim lvItem As New ListViewItem(regItem)
                ListView1.Items.Add(lvItem)
            End If

            subKey.Close()
        Next
        regKey.Close()

        ' Placeholder row; its "-" version has no dot, while verFix output always has dots, so no
        ' project can match it.
        If ListView1.Items.Count = 0 Then
            Dim regItem(2) As String

            regItem(0) = "-"
            regItem(1) = "No JMobile software installation detected"

            Dim lvItem As New ListViewItem(regItem)
            ListView1.Items.Add(lvItem)
        End If

        If ListView1.Items.Count > 0 Then
            ' The height is 90 pixels plus one row height per item, e.g. 17-pixel rows and 3 items
            ' give 90 + 51 = 141. The width is the first row's width, since iMaxW starts at 0.
            iHeight = 90 + (ListView1.GetItemRect(0).Height * (ListView1.Items.Count))

            If ListView1.GetItemRect(0).Width > iMaxW Then
                iMaxW = ListView1.GetItemRect(0).Width
            End If

            ListView1.AutoResizeColumn(1, ColumnHeaderAutoResizeStyle.ColumnContent)

            Me.Width = iMaxW
            Me.Height = iHeight
        End If


        ' Element 0 is the program itself; the rest are joined with single spaces so that an
        ' unquoted path containing spaces, split into several arguments, is rebuilt, and the
        ' trailing space is then cut.
        Dim cmdArgs() As String = System.Environment.GetCommandLineArgs

        If cmdArgs.GetUpperBound(0) > 0 Then
            For i As Integer = 1 To cmdArgs.GetUpperBound(0)
                sJpr = sJpr & cmdArgs(i) & " "
            Next
            sJpr = Strings.Left(sJpr, Len(sJpr) - 1)

            ' The comparison is case-sensitive, so a ".JPR" path is rejected as well.
            If System.IO.Path.GetExtension(sJpr) <> ".jpr" Then
                sJpr = ""
                ' The form stays open with no project loaded.
                ShowMessage("Incorrect argument!" & vbCrLf & _
                             "Argument should have path to jpr file")
                Exit Sub
            End If

            ToolStripStatusLabel1.Text = System.IO.Path.GetFileName(sJpr)

            ProcesJPR(True)
        End If
    End Sub

    ''' <summary>
    ''' xTimed picks the start mode: True runs the visible countdown on Timer1 first, False starts
    ''' Timer2 directly. With sJpr empty the file is not read, and the matching below uses whatever
    ''' sVer was left from before.
    ''' </summary>
    Private Sub ProcesJPR(xTimed As Boolean)
        If sJpr <> "" Then
            Dim ProjFile As New XmlDocument
            Try
                ProjFile.Load(sJpr)
            Catch ex As Exception
                ShowMessage("Exception: " & ex.Message)
                Exit Sub
            End Try

            ' Cleared first so that a failed read of attribute v falls through to attribute ver; a
            ' missing node or attribute throws, and the exception is swallowed.
            sVer = ""

            Try
                sVer = verFix(ProjFile.DocumentElement.SelectSingleNode("/wgtPage/object/wgtStyle").Attributes("v").InnerText)
                ToolStripStatusVersion.Text = sVer
            Catch ex As Exception
            End Try

            If sVer = "" Then
                Try
                    sVer = verFix(ProjFile.DocumentElement.SelectSingleNode("/wgtPage/object/wgtStyle").Attributes("ver").InnerText)
                    ToolStripStatusVersion.Text = sVer
                Catch ex As Exception
                    ' Neither attribute was read, so sVer stays empty, no row matches and the
                    ' label turns red below.
                    ToolStripStatusVersion.Text = "**.**.**.***"
                End Try
            End If

        End If

        Dim bVerFound As Boolean = False

        ToolStripStatusVersion.ResetBackColor()

        ' Every row whose version equals sVer is highlighted and starts a timer; with several
        ' matches, the last one's folder ends up in sAutoStartPath.
        For Each lvItem As ListViewItem In ListView1.Items
            ' Clears the lime of a project opened before.
            lvItem.BackColor = ListView1.BackColor

            If lvItem.Text.Equals(sVer) Then
                bVerFound = True
                sAutoStartPath = lvItem.SubItems(1).Text
                lvItem.BackColor = Color.Lime
                ' The row is selected before a timer starts, because the SelectedIndexChanged this
                ' raises stops Timer1.
                lvItem.Selected = True
                lvItem.Focused = True

                If xTimed Then
                    ToolStripProgressBar1.Visible = True
                    Timer1.Start()
                Else
                    Timer2.Start()
                End If
            End If
        Next

        If bVerFound = False Then
            ToolStripStatusVersion.BackColor = Color.Red
        End If

    End Sub

    Private Sub ShowMessage(sMsg)
        MsgBox(sMsg)
    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        If ListView1.SelectedItems.Count > 0 Then
            Dim lvItem As ListViewItem = ListView1.SelectedItems(0)

            runJM(lvItem.SubItems(1).Text)
        End If
    End Sub

    ''' <summary>
    ''' The bar rises by one per tick, so the countdown lasts Maximum ticks of Timer1 before Timer2
    ''' performs the launch.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If ToolStripProgressBar1.Value < ToolStripProgressBar1.Maximum Then
            ToolStripProgressBar1.Value = ToolStripProgressBar1.Value + 1
        Else
            Timer1.Stop()
            Timer2.Start()
        End If
    End Sub

    ''' <summary>
    ''' The folder is joined to the file name with no separator, so the folder string must end in
    ''' one. A failed start is ignored and the application exits anyway.
    ''' </summary>
    Private Sub runJM(sJmPath As String)
        Try
            Shell(sJmPath & "HMIStudio.exe """ & sJpr & """", AppWinStyle.MaximizedFocus, False)
        Catch ex As Exception
        End Try

        Application.Exit()
    End Sub

    Private Function verFix(sVer) As String
        verFix = "00.00.00.000"

        If InStr(sVer, ".") = 0 Then
            Select Case Len(sVer)
                Case 5
                    verFix = "0" & Strings.Left(sVer, 1) & "."
                    verFix = verFix & Mid(sVer, 2, 2) & "."
                    verFix = verFix & Mid(sVer, 4, 2) & ".000"
                Case 7
                    verFix = "0" & Strings.Left(sVer, 1) & "."
                    verFix = verFix & Mid(sVer, 2, 2) & "."
                    verFix = verFix & Mid(sVer, 4, 2) & "."
                    verFix = verFix & "0" & Mid(sVer, 6, 2)
                Case 8
                    verFix = Strings.Left(sVer, 2) & "."
                    verFix = verFix & Mid(sVer, 3, 2) & "."
                    verFix = verFix & Mid(sVer, 5, 2) & "."
                    verFix = verFix & "0" & Mid(sVer, 7, 2)
            End Select
        Else
            Dim arstring() As String = {}
            Try
                arstring = Split(sVer, ".")
                ' Missing parts count as zero, so "4.5" reads as 4.5.0.0.
                If UBound(arstring) < 3 Then ReDim Preserve arstring(3)
                arstring(0) = Strings.Right("0" & arstring(0), 2)
                arstring(1) = Strings.Right("00" & arstring(1), 2)
                arstring(2) = Strings.Right("00" & arstring(2), 2)
                arstring(3) = Strings.Right("000" & arstring(3), 3)
                verFix = Join(arstring, ".")
            Catch ex As Exception
            End Try

        End If
    End Function

    Private Sub Form1_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Dim control As Control = CType(sender, Control)
        control.Width = iMaxW
        control.Height = iHeight
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        ' Only the Timer1 countdown is cancelled; a Timer2 that is already running still launches.
        Timer1.Stop()
        ToolStripProgressBar1.Visible = False
    End Sub

    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        ' Stopped before launching so the launch fires only once.
        Timer2.Stop()
        runJM(sAutoStartPath)
    End Sub

    Private Sub OpenFileDialog1_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        sJpr = OpenFileDialog1.FileName

        ToolStripStatusLabel1.Text = System.IO.Path.GetFileName(sJpr)

        ' Matches without the countdown, so a project chosen in the dialog launches on Timer2's
        ' first tick.
        ProcesJPR(False)

    End Sub

    Private Sub SelectProjectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectProjectToolStripMenuItem.Click
        OpenFileDialog1.ShowDialog()
    End Sub

    Private Sub StartPCRuntimeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StartPCRuntimeToolStripMenuItem.Click
        Dim sProjPath As String = ""

        If sJpr <> "" Then
            sProjPath = """" & sJpr & """"
        End If

        Try
            If ListView1.SelectedItems.Count > 0 Then
                ' Unlike runJM, these menu actions add the backslash and a runtime subfolder
                ' themselves; the project argument is left out when no project is loaded.
                Shell(ListView1.SelectedItems(0).SubItems(1).Text & "\runtime\WIN32\HMI.exe " & sProjPath, AppWinStyle.MaximizedFocus, False)
            End If
        Catch ex As Exception
        End Try

        Application.Exit()
    End Sub

    Private Sub StartWindowsClientToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StartWindowsClientToolStripMenuItem.Click
        Try
            If ListView1.SelectedItems.Count > 0 Then
                Shell(ListView1.SelectedItems(0).SubItems(1).Text & "\runtime\Client_WIN32\HMIClient.exe """ & sJpr & """", AppWinStyle.MaximizedFocus, False)
            End If
        Catch ex As Exception
        End Try

        Application.Exit()
    End Sub

    Private Sub UninstallThisVersionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UninstallThisVersionToolStripMenuItem.Click
        Try
            If ListView1.SelectedItems.Count > 0 Then
                ' Runs the uninstaller in the selected install folder, passing the project path as
                ' its argument.
                Shell(ListView1.SelectedItems(0).SubItems(1).Text & "unins000.exe """ & sJpr & """", AppWinStyle.MaximizedFocus, False)
            End If
        Catch ex As Exception
        End Try

        Application.Exit()
    End Sub

    Private Sub Form1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        ' Enter launches the selected version the same way a double-click does, and Esc exits;
        ' both keys are marked handled.
        If e.KeyChar = Chr(13) Then
            If ListView1.SelectedItems.Count > 0 Then
                Dim lvItem As ListViewItem = ListView1.SelectedItems(0)

                runJM(lvItem.SubItems(1).Text)
            End If

            e.Handled = True
        ElseIf e.KeyChar = Chr(27) Then
            Application.Exit()
            e.Handled = True
        End If
    End Sub

End Class
