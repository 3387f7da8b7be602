' Keeps two lists of executable names: processes to stop, and programs to start after a game. Each
' list is stored one entry per line in a text file beside the executable and rewritten after every
' add, remove or clear. On load the form reads both lists and the saved after-game option, then
' checks the command line. With no arguments it stays open for editing; with /K or /R it hides,
' runs taskkill for each listed name, and ends the process itself. The shortcut button creates a
' link back to this executable that carries the matching arguments.
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32

Public Class frmMain
    Dim wshShell As IWshRuntimeLibrary.WshShell = New IWshRuntimeLibrary.WshShellClass
    Dim desktop As String = wshShell.SpecialFolders("Desktop").ToString
    Dim shortcut As IWshRuntimeLibrary.IWshShortcut
    ''' <summary>
    ''' Registry key holding the single "Option" value, read in frmMain_Load and written in
    ''' frmMain_FormClosing.
    ''' </summary>
    Dim sRegKey As String = "HKEY_CURRENT_USER\Software\Jordan Blake Programming\Auto TaskKill\Settings"
    Private Sub cmdTL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTL.Click
        ' /k keeps the console open so the user can read image names to add to the kill list; the
        ' filters show only Console-session processes not owned by System, leaving out
        ' rundll32.exe.
        Shell("cmd /k tasklist /FI ""SESSIONNAME eq Console"" /FI ""USERNAME ne System"" /FI ""IMAGENAME ne rundll32.exe""", AppWinStyle.MaximizedFocus)
    End Sub
    ''' <summary>
    ''' Only the after-game option is saved here; both lists are saved whenever an entry is added or
    ''' removed, or a list is cleared.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Each check is independent, so if none of the three is checked, the stored value is left
        ' as it was.
        If opt1.Checked = True Then
            Registry.SetValue(sRegKey, "Option", "1")
        End If
        If opt2.Checked = True Then
            Registry.SetValue(sRegKey, "Option", "2")
        End If
        If opt3.Checked = True Then
            Registry.SetValue(sRegKey, "Option", "3")
        End If
    End Sub
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadList()
        LoadList2()
        ' These starting folders apply only until the first successful pick, when the handlers
        ' clear InitialDirectory.
        opnGame.InitialDirectory = Environment.ExpandEnvironmentVariables("%ProgramFiles%")
        opnStart.InitialDirectory = Environment.ExpandEnvironmentVariables("%ProgramFiles%")
        savIcon.InitialDirectory = Environment.ExpandEnvironmentVariables("%USERPROFILE%\Desktop")
        Dim iAfter As Integer
        ' The default 1 applies when the value is missing; a stored string such as "2" converts to
        ' the Integer 2 here.
        iAfter = Registry.GetValue(sRegKey, "Option", 1)
        Select Case iAfter
            Case Is = 1
                opt1.Checked = True
            Case Is = 2
                opt2.Checked = True
                ' Setting Checked in code does not raise the Click handlers, so the list enabling
                ' done by opt2_Click is repeated here.
                lstStart.Enabled = True
            Case Is = 3
                opt3.Checked = True
        End Select
        'Args
        Dim strCmdLineUpper As String = Command.ToUpper
        Dim intCnt As Object
        If Command = "" Then
            'No Args, normal startup. What it usually does.
        Else
            If strCmdLineUpper.StartsWith("/K") Then
                'ARG: Kill the unnecessary processes. ONLY Kills processes. (Runs In background)
                Me.Hide()
                ' Items are zero-based, hence intCnt - 1; an empty list runs no iterations. Each
                ' taskkill is waited on for at most 3000 ms.
                For intCnt = 1 To lstTasks.Items.Count
                    Shell("taskkill.exe /IM " & lstTasks.Items(intCnt - 1), AppWinStyle.Hide, True, 3000)
                Next
                ' End stops the process here, so the form is never shown in this mode.
                MsgBox("Tasks have been stoppped.", vbInformation, "Auto TaskKill")
                End
            End If
            If strCmdLineUpper.StartsWith("/R") Then
                'ARG: Auto kill unesseccary processes and start game/app (Minimized), then when it stops, restart (minimized) the unnessesasry programs.
                Dim strGame As String = Command.Substring(3)
                Me.Hide()
                For intCnt = 1 To lstTasks.Items.Count
                    ' Unlike /K, this passes /T and /F, so child processes are included and
                    ' termination is forced.
                    Shell("taskkill.exe /IM " & lstTasks.Items(intCnt - 1) & " /T /F", vbHide, True, 3000)
                Next
                Dim eTime As Date
                ' Waits three seconds while still pumping messages, giving the killed processes
                ' time to exit before the game starts.
                eTime = DateAndTime.Now.AddMilliseconds(3000)
                Do
                    Application.DoEvents()
                Loop While DateAndTime.Now <= eTime
                ' The option comes from the registry value read above, not from a user choice,
                ' since the form is hidden.
                Select Case iAfter
                    Case Is = 1
                        ' Option 1 launches the game without waiting and exits at once.
                        Shell(strGame, AppWinStyle.NormalFocus)
                        End
                    Case Is = 2
                        Dim intLoadApps As Integer = 0
                        ' With Wait set and no timeout, this blocks until the game exits; the
                        ' start list runs only after that.
                        Shell(strGame, AppWinStyle.NormalFocus, True)
                        Dim strFailedStarts As String = ""
                        For intLoadApps = 1 To lstStart.Items.Count
                            Try
                                ' A Shell failure, such as a missing file, is caught per entry, so
                                ' the remaining entries are still started; the names are collected
                                ' line by line for one message.
                                Shell(lstStart.Items(intLoadApps - 1), AppWinStyle.MinimizedNoFocus)
                            Catch ex As Exception
                                strFailedStarts = strFailedStarts & lstStart.Items(intLoadApps - 1) & vbLf
                            End Try
                        Next
                        If strFailedStarts <> "" Then
                            MsgBox("The following programs could not be started:" & vbLf & vbLf & strFailedStarts, MsgBoxStyle.Critical, "Auto TaskKill")
                        End If
                        End
                    Case Is = 3
                        Shell(strGame, AppWinStyle.NormalFocus, True)
                        ' Option 3 waits for the game, then schedules a restart after 60 seconds.
                        Shell("shutdown -r -t 60", AppWinStyle.NormalFocus)
                        End
                End Select
            End If
            ' Reached for any argument other than /K or /R. It is also reached after /R when the
            ' stored option is none of 1 to 3, because no case ends the program.
            MsgBox("Auto TaskKill supports the following arguments:" & vbLf & "/R [game.exe]" & vbLf & "/K" & vbLf & vbLf & "'/R' runs this program silently, kills the un-needed processes, then starts the specified game. When the game stops, ATK either restarts your Apps or PC or does nothing, then closes." & vbLf & "'/K' silently runs this program, kills the processes, then closes." & vbLf & vbLf & "Examples:" & vbLf & "Auto TaskKill.exe /R C:\Program Files\Electronic Arts\Need for Speed ProStreet\ProStreet.exe" & vbLf & "Auto TaskKill.exe /K", vbOKOnly, "Auto TaskKill")
            End
        End If
    End Sub
    ''' <summary>
    ''' Overwrites list.txt (append is False) so that it mirrors lstTasks exactly, one item per
    ''' line.
    ''' </summary>
    Private Sub SaveList()
        Dim file As System.IO.StreamWriter
        file = My.Computer.FileSystem.OpenTextFileWriter(My.Application.Info.DirectoryPath & "\list.txt", False)
        Dim intCnt As Object
        For intCnt = 1 To lstTasks.Items.Count
            file.WriteLine(lstTasks.Items(intCnt - 1))
        Next
        file.Close()
    End Sub
    ''' <summary>
    ''' Same as SaveList, but for lstStart and list2.txt.
    ''' </summary>
    Private Sub SaveList2()
        Dim file As System.IO.StreamWriter
        file = My.Computer.FileSystem.OpenTextFileWriter(My.Application.Info.DirectoryPath & "\list2.txt", False)
        Dim intCnt As Object
        For intCnt = 1 To lstStart.Items.Count
            file.WriteLine(lstStart.Items(intCnt - 1))
        Next
        file.Close()
    End Sub
    Private Sub LoadList()
        ' A missing file leaves the list as it is; otherwise the list is cleared first, so file
        ' contents replace it rather than being added to it.
        If Not My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\list.txt") Then
        Else
            Dim file As System.IO.StreamReader
            file = My.Computer.FileSystem.OpenTextFileReader(My.Application.Info.DirectoryPath & "\list.txt")
            lstTasks.Items.Clear()
            Do While Not file.EndOfStream
                lstTasks.Items.Add(file.ReadLine)
            Loop
            file.Close()
        End If
    End Sub
    Private Sub LoadList2()
        ' Same as LoadList for the start list; every line, blank ones included, becomes an item.
        If Not My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\list2.txt") Then
        Else
            Dim file As System.IO.StreamReader
            file = My.Computer.FileSystem.OpenTextFileReader(My.Application.Info.DirectoryPath & "\list2.txt")
            lstStart.Items.Clear()
            Do While Not file.EndOfStream
                lstStart.Items.Add(file.ReadLine)
            Loop
            file.Close()
        End If
    End Sub
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        On Error Resume Next
        ' A dot is the only check made; duplicates are accepted. SaveList runs even when the entry
        ' is rejected, rewriting the unchanged list.
        If txtName.Text.Contains(".") = False Then
            MsgBox("Please add a valid extension before adding to the list.", MsgBoxStyle.Critical, "Auto TaskKill")
        Else
            lstTasks.Items.Add(txtName.Text)
            txtName.Text = ""
        End If
        SaveList()
    End Sub
    Private Sub txtName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.Click
        txtName.SelectAll()
    End Sub
    Private Sub txtName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtName.KeyPress
        ' Spaces are blocked because the name is appended unquoted after /IM, where a space would
        ' split it into separate arguments.
        If e.KeyChar.ToString = " " Then e.Handled = True
        Me.AcceptButton = cmdAdd
    End Sub
    Private Sub cmdGame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGame.Click
        If opnGame.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtGame.Text = opnGame.FileName
            ' Clearing the starting folder stops later openings from being forced back to Program
            ' Files.
            opnGame.InitialDirectory = ""
        End If
    End Sub
    Private Sub cmdIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIcon.Click
        If savIcon.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtIcon.Text = savIcon.FileName
        End If
        ' Cleared even on cancel; with no shortcut path chosen there is nothing to create.
        savIcon.InitialDirectory = ""
        If txtIcon.Text = "" Then Exit Sub
        If My.Computer.FileSystem.FileExists(txtGame.Text) Then
            Dim strAppName As String = txtGame.Text.Substring(InStr(txtName.Text, "\"))
            Do While InStr(strAppName, "\") > 0
                strAppName = strAppName.Substring(InStr(strAppName, "\"))
            Loop
        Else
            Dim strAppName As String = "Automatically Kill Un-needed apps"
        End If
        'Delete Currnet icon.
        If My.Computer.FileSystem.FileExists(txtIcon.Text) Then
            My.Computer.FileSystem.DeleteFile(txtIcon.Text)
        End If
        'Define Shortcut to be created.
        Dim wshShell As New IWshRuntimeLibrary.WshShell
        Dim strPath As String
        Dim wshShortcut As IWshRuntimeLibrary.IWshShortcut
        strPath = txtIcon.Text
        wshShortcut = wshShell.CreateShortcut(strPath)

        'Set the Details for the shortcut.
        wshShortcut.TargetPath = Assembly.GetExecutingAssembly.Location
        ' WindowStyle 1 is a normal window.
        wshShortcut.WindowStyle = 1
        If My.Computer.FileSystem.FileExists(txtGame.Text) Then
            ' The "/R " prefix and the path match what frmMain_Load parses. If the game file does
            ' not exist the shortcut only kills tasks.
            wshShortcut.Arguments = "/R " & txtGame.Text
        Else
            wshShortcut.Arguments = "/K"
        End If
        If My.Computer.FileSystem.FileExists(txtGame.Text) Then
            ' Without an existing game file, the shortcut keeps the executable's default icon.
            wshShortcut.IconLocation = txtGame.Text
        End If
        wshShortcut.Save()
        wshShortcut = Nothing
        MsgBox("Shortcut created. To test that everything works, close this application and run the new shortcut you created.", MsgBoxStyle.Information, "Auto TaskKill")
    End Sub
    Private Sub txtGame_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGame.TextChanged
        Me.AcceptButton = cmdGame
    End Sub
    Private Sub txtIcon_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIcon.TextChanged
        Me.AcceptButton = cmdIcon
    End Sub
    Private Sub lstTasks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTasks.SelectedIndexChanged
        ' Remove is enabled only after a selection and disabled again once an item is removed.
        cmdRem.Enabled = True
    End Sub
    Private Sub cmdRem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRem.Click
        If lstTasks.SelectedIndex = -1 Then Exit Sub
        ' The removed entry goes back into the text box so it can be edited and added again; the
        ' TextChanged handler then re-enables Add.
        txtName.Text = lstTasks.Items(lstTasks.SelectedIndex)
        lstTasks.Items.RemoveAt(lstTasks.SelectedIndex)
        cmdRem.Enabled = False
        SaveList()
    End Sub
    Private Sub txtStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStart.Click
        txtStart.SelectAll()
    End Sub
    Private Sub cmdAdd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd2.Click
        ' Same flow as cmdAdd_Click, but for the start list, whose entries are passed whole to
        ' Shell.
        On Error Resume Next
        If txtStart.Text.Contains(".") = False Then
            MsgBox("Please add a valid extension before adding to the list.", MsgBoxStyle.Critical, "Auto TaskKill")
        Else
            lstStart.Items.Add(txtStart.Text)
            txtStart.Text = ""
        End If
        SaveList2()
    End Sub
    Private Sub cmdRem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRem2.Click
        If lstStart.SelectedIndex = -1 Then Exit Sub
        txtStart.Text = lstStart.Items(lstStart.SelectedIndex)
        lstStart.Items.RemoveAt(lstStart.SelectedIndex)
        cmdRem2.Enabled = False
        SaveList2()
    End Sub
    Private Sub cmdClear2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear2.Click
        ' Saving the empty list leaves an empty file, so the next load also yields an empty list.
        lstStart.Items.Clear()
        SaveList2()
    End Sub
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        lstTasks.Items.Clear()
        SaveList()
    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        If opnStart.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtStart.Text = opnStart.FileName
            opnStart.InitialDirectory = ""
            ' Makes Enter add the picked file straight to the start list.
            Me.AcceptButton = cmdAdd2
        End If
    End Sub

    Private Sub opt1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt1.Click
        ' The start list is only used by option 2, so it is disabled for options 1 and 3.
        lstStart.Enabled = False
    End Sub
    Private Sub opt2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt2.Click
        lstStart.Enabled = True
    End Sub
    Private Sub opt3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt3.Click
        lstStart.Enabled = False
    End Sub

    Private Sub txtStart_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStart.TextChanged
        ' An empty box disables Add; any text enables it and makes Enter trigger it.
        If txtStart.Text = "" Then
            cmdAdd2.Enabled = False
        Else
            cmdAdd2.Enabled = True
            Me.AcceptButton = cmdAdd2
        End If
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        ' Same rule as txtStart_TextChanged, applied to the kill list's Add button.
        If txtName.Text = "" Then
            cmdAdd.Enabled = False
        Else
            cmdAdd.Enabled = True
            Me.AcceptButton = cmdAdd
        End If
    End Sub

    Private Sub lstStart_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstStart.SelectedIndexChanged
        ' Enables removal from the start list once an item is selected; cmdRem2_Click disables it
        ' again.
        cmdRem2.Enabled = True
    End Sub

End Class
