' Each test starts the built AutoTaskKill.exe as its users do: a separate process in a copy of its
' output folder, with its own HOME and stubs/ first on PATH, driven with xdotool on the display that
' the test command opens. What it did is read from the files, registry and processes it leaves.
Imports System.IO
Imports System.Threading
Imports Xunit

''' <summary>
''' xUnit makes a new instance for each test, so every test gets its own folder, copies and HOME,
''' and Dispose removes them afterwards.
''' </summary>
Public Class AutoTaskKillTests
    Implements IDisposable

    ''' <summary>
    ''' The trailing slash is trimmed so that GetDirectoryName returns the parent folder rather than
    ''' Base itself.
    ''' </summary>
    Private Shared ReadOnly Base As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
    ''' <summary>
    ''' FindRoot climbs from Base until it reaches a folder that holds "stubs". Past the top,
    ''' GetDirectoryName gives Nothing and Path.Combine throws.
    ''' </summary>
    Private Shared ReadOnly Root As String = FindRoot(Base)
    ''' <summary>
    ''' Format "N" gives 32 hex digits with no hyphens, so every instance gets a fresh temporary
    ''' folder.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "atk-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' This is the values file that Mono's registry keeps under HOME for the program's settings.
    ''' SaveOption writes it and SavedOption reads it.
    ''' </summary>
    Private ReadOnly Registry As String = Path.Combine(Dir, "home/.mono/registry/CurrentUser/software/jordan blake programming/auto taskkill/settings/values.xml")
    ''' <summary>
    ''' Processes the tests start besides the program. Dispose kills any of them still running.
    ''' </summary>
    Private ReadOnly Started As New List(Of Process)
    Private Program As Process
    ''' <summary>
    ''' OpenWindow sets the form's window id and its size in pixels, and Click uses them.
    ''' </summary>
    Private Window As String, Width As Integer, Height As Integer

    Public Sub New()
        ' The program's output is taken from the same configuration as the tests. For example,
        ' Base ".../tests/bin/Debug/net48" gives "Debug", so the files come from
        ' src/bin/Debug/net48.
        Dim output = Path.Combine(Root, "src", "bin", Path.GetFileName(Path.GetDirectoryName(Base)), "net48")
        Directory.CreateDirectory(Path.Combine(Dir, "home"))
        ' GetFiles is not recursive, so only the top-level files of the output folder are copied.
        For Each name In Directory.GetFiles(output)
            File.Copy(name, Path.Combine(Dir, Path.GetFileName(name)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Program is still Nothing when a test fails before Start, so it is filtered out along
        ' with processes that have already exited.
        For Each p In Started.Concat({Program}).Where(Function(x) x IsNot Nothing AndAlso Not x.HasExited)
            p.Kill()
        Next
        ' The recursive delete removes the copies, HOME, the lists and every output file.
        Directory.Delete(Dir, True)
    End Sub

    Private Shared Function FindRoot(folder As String) As String
        Do Until Directory.Exists(Path.Combine(folder, "stubs"))
            folder = Path.GetDirectoryName(folder)
        Loop
        Return folder
    End Function

    ' Runs a tool, for 30 seconds at most, and returns what it printed.
    Private Shared Function Run(tool As String, arguments As String) As String
        ' The timeout command stops a hung tool after 30 seconds. Output is read to the end before
        ' WaitForExit, so a full pipe cannot stall the child.
        Dim info As New ProcessStartInfo("timeout", "30 " & tool & " " & arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(info)
            Dim text = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text.Trim()
        End Using
    End Function

    ' Waits for a window whose title fits the pattern. Mono names each control's window by its text
    ' too, so the first one found, made first, is the form.
    Private Shared Function Find(pattern As String) As String
        ' --sync makes xdotool wait until a match exists. The pattern is a regular expression, and
        ' xdotool prints one id per line.
        Return Run("xdotool", $"search --sync --name ""{pattern}""").Split(ChrW(10))(0)
    End Function

    Private Sub Start(Optional arguments As String = "")
        ' exec replaces the shell with mono, so Program is the program itself for Kill and
        ' WaitForExit. Its output goes to out.txt and err.txt in Dir, where Lines reads them.
        Dim info As New ProcessStartInfo("sh", "-c ""exec mono AutoTaskKill.exe " & arguments & " >out.txt 2>err.txt""") With {.UseShellExecute = False, .WorkingDirectory = Dir}
        info.EnvironmentVariables("HOME") = Path.Combine(Dir, "home")
        ' Commands in the stubs folder are found before the system's own commands of the same
        ' name.
        info.EnvironmentVariables("PATH") = Path.Combine(Root, "stubs") & ":" & info.EnvironmentVariables("PATH")
        ' With this option Mono matches file names case-insensitively and accepts backslashes in
        ' paths.
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Program = Process.Start(info)
    End Sub

    Private Sub OpenWindow()
        Start()
        ' The first window whose name contains "Created by" is taken as the main form.
        Window = Find("Created by")
        Dim size = Run("xdotool", "getwindowgeometry --shell " & Window)
        ' The --shell output has lines such as "WIDTH=762". Substring(6) and Substring(7) skip
        ' "WIDTH=" and "HEIGHT=".
        Width = CInt(size.Split(ChrW(10)).First(Function(l) l.StartsWith("WIDTH=")).Substring(6))
        Height = CInt(size.Split(ChrW(10)).First(Function(l) l.StartsWith("HEIGHT=")).Substring(7))
    End Sub

    ' Clicks the point (x, y) of the designer's layout, which Mono scales by its font.
    Private Sub Click(x As Integer, y As Integer)
        ' Designer points are scaled by the window size against 508x615. In a 762x922 window, (60,
        ' 360) becomes (90, 539) because of integer division.
        Run("xdotool", $"mousemove --window {Window} {x * Width \ 508} {y * Height \ 615} click 1")
    End Sub

    Private Sub Type(text As String)
        Run("xdotool", "type """ & text & """")
        ' The pause gives the program time to handle the keystrokes before the next step.
        Thread.Sleep(300)
    End Sub

    ' Presses a key, Return unless told, in a dialog until it closes.
    Private Sub Dismiss(id As String, Optional key As String = "Return")
        ' There are 20 tries half a second apart. The loop returns early once getwindowname prints
        ' nothing, which means the window is gone. If the dialog never closes, it still returns
        ' quietly.
        For i = 1 To 20
            If Run("xdotool", "getwindowname " & id) = "" Then Return
            Run("xdotool", "windowactivate --sync " & id & " key " & key)
            Thread.Sleep(500)
        Next
    End Sub

    Private Sub CloseWindow()
        ' Alt+F4 closes the form the way a user would. The test fails if the program has not
        ' exited within 15 seconds.
        Run("xdotool", "key --window " & Window & " alt+F4")
        Assert.True(Program.WaitForExit(15000))
    End Sub

    ' Waits for a file dialog, types the file name and presses its Open or Save button.
    Private Sub Choose(title As String, name As String)
        ' The anchors match only the exact title, not a control window whose text merely contains
        ' it.
        Dim dialog = Find($"^{title}$")
        Type(name)
        Dismiss(dialog)
    End Sub

    ' Copies the text of the next message box (Ctrl+C), presses its OK and returns the text.
    Private Function Answer() As String
        ' The optional space matches the title whether it is written "Auto TaskKill" or
        ' "AutoTaskKill".
        Dim box = Find("^Auto ?TaskKill$")
        ' Emptying the clipboard first keeps an earlier copy from being taken for this box's text.
        Run("sh", "-c ""xclip -selection clipboard </dev/null >/dev/null 2>&1""")
        Dim text = ""
        ' Up to 50 copies, 200 ms apart, are tried until the clipboard holds text.
        For i = 1 To 50
            Run("xdotool", "windowactivate --sync " & box & " key ctrl+c")
            text = Run("xclip", "-o -selection clipboard")
            If text <> "" Then Exit For
            Thread.Sleep(200)
        Next
        Dismiss(box)
        Return text
    End Function

    ' The lines of a file of the program's folder, joined by "|".
    Private Function Lines(name As String) As String
        ' Returns Nothing for a missing file and "" for an empty one. So Expect(name, "") needs
        ' the file to exist with no lines.
        Return If(File.Exists(Path.Combine(Dir, name)), String.Join("|", File.ReadAllLines(Path.Combine(Dir, name))), Nothing)
    End Function

    ''' <summary>
    ''' Wait polls up to 100 times, 200 ms apart (about 20 seconds), and never fails by itself.
    ''' Callers assert afterwards.
    ''' </summary>
    Private Shared Sub Wait(done As Func(Of Boolean))
        For i = 1 To 100
            If done() Then Return
            Thread.Sleep(200)
        Next
    End Sub

    ' Waits for the program to write the lines expected to a file.
    Private Sub Expect(name As String, expected As String)
        ' The shared Equals copes with Nothing while the file does not exist yet. The Assert that
        ' follows reports the final value.
        Wait(Function() Equals(Lines(name), expected))
        Assert.Equal(expected, Lines(name))
    End Sub

    Private Sub Write(name As String, ParamArray lines() As String)
        Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Dir, name)))
        ' Scripts get a shebang line and the executable bit, so they can be started directly as
        ' programs.
        File.WriteAllLines(Path.Combine(Dir, name), If(name.EndsWith(".sh"), {"#!/bin/sh"}.Concat(lines), lines))
        If name.EndsWith(".sh") Then Run("chmod", "+x """ & Path.Combine(Dir, name) & """")
    End Sub

    Private Sub SaveOption(value As Integer)
        Directory.CreateDirectory(Path.GetDirectoryName(Registry))
        File.WriteAllText(Registry, $"<values><value name=""Option"" type=""string"">{value}</value></values>")
    End Sub

    Private Function SavedOption() As String
        ' Reads the first value element, which is the only one that SaveOption writes.
        Return XDocument.Load(Registry).Root.Element("value").Value
    End Function

    ' Starts a copy of sleep under the made-up process name atkdemo.exe.
    Private Function StartDemo() As Process
        ' Copying sleep under this name makes the process show as atkdemo.exe. The copy is made
        ' once per test folder.
        If Not File.Exists(Path.Combine(Dir, "atkdemo.exe")) Then File.Copy("/bin/sleep", Path.Combine(Dir, "atkdemo.exe"))
        Dim demo = Process.Start(Path.Combine(Dir, "atkdemo.exe"), "60")
        Started.Add(demo)
        Return demo
    End Function

    <Fact>
    Public Sub WindowOpensWithSavedListsAndOption()
        Write("list.txt", "one.exe")
        Write("list2.txt", "two.exe")
        SaveOption(3)
        OpenWindow()
        Click(60, 360)
        Type("x.exe")
        Click(180, 358)
        ' Text typed into the left box and added is appended to list.txt straight away.
        Expect("list.txt", "one.exe|x.exe")
        Click(340, 358)
        Type("y.exe")
        Click(475, 357)
        Expect("list2.txt", "two.exe|y.exe")
        CloseWindow()
        ' Option 3 is written back unchanged when the window closes.
        Assert.Equal("3", SavedOption())
    End Sub

    <Fact>
    Public Sub AddRefusesNameWithoutDotAndSwallowsSpaces()
        OpenWindow()
        Click(60, 360)
        Type("no dot")
        Click(180, 358)
        Assert.Contains("Please add a valid extension before adding to the list.", Answer())
        ' The refused name leaves list.txt existing but empty.
        Expect("list.txt", "")
        Click(60, 360)
        Type("a b.exe")
        Click(180, 358)
        ' "a b.exe" is stored as "ab.exe" with the space removed.
        Expect("list.txt", "ab.exe")
    End Sub

    <Fact>
    Public Sub RemovePutsNameBackAndClearEmptiesKillList()
        Write("list.txt", "one.exe", "two.exe")
        OpenWindow()
        Click(60, 99)
        ' Removing the selected first row also puts its name back into the box, so the next Add
        ' appends it again.
        Click(70, 330)
        Expect("list.txt", "two.exe")
        Click(180, 358)
        Expect("list.txt", "two.exe|one.exe")
        Click(60, 99)
        ' This button empties the whole list, and adding works again afterwards.
        Click(180, 330)
        Expect("list.txt", "")
        Click(70, 330)
        Click(60, 360)
        Type("x.exe")
        Click(180, 358)
        Expect("list.txt", "x.exe")
    End Sub

    <Fact>
    Public Sub RestartListBrowsesAddsRemovesAndClears()
        Write("list2.txt", "old.exe")
        Write("app.sh", "true")
        OpenWindow()
        ' This choice (option 2) is what the later test shows enables the restart list.
        Click(195, 516)
        Click(275, 330)
        Choose("Open", Path.Combine(Dir, "app.sh"))
        Click(475, 357)
        Dim app = Path.Combine(Dir, "app.sh")
        Expect("list2.txt", "old.exe|" & app)
        Click(300, 99)
        Click(365, 330)
        Expect("list2.txt", app)
        Click(475, 357)
        Expect("list2.txt", app & "|old.exe")
        Click(300, 99)
        Click(455, 330)
        Expect("list2.txt", "")
        ' After a clear, remove is clicked on the empty list and the list stays usable.
        Click(365, 330)
        Click(340, 358)
        Type("z.exe")
        Click(475, 357)
        Expect("list2.txt", "z.exe")
    End Sub

    <Fact>
    Public Sub AfterGameOptionIsSavedAndReadBackAndOnlyOption2EnablesRestartList()
        Write("list2.txt", "a.exe", "b.exe", "c.exe", "d.exe")
        OpenWindow()
        Click(195, 516)
        Click(300, 99)
        Click(365, 330)
        Expect("list2.txt", "b.exe|c.exe|d.exe")
        CloseWindow()
        Assert.Equal("2", SavedOption())
        OpenWindow()
        Click(300, 99)
        Click(365, 330)
        Expect("list2.txt", "c.exe|d.exe")
        ' With another option chosen, the remove clicks that follow leave list2.txt unchanged.
        ' Choosing (399, 516) then saves option 3.
        Click(30, 516)
        Click(300, 99)
        Click(365, 330)
        Click(195, 516)
        Click(399, 516)
        Click(300, 99)
        Click(365, 330)
        CloseWindow()
        Assert.Equal("3", SavedOption())
        Expect("list2.txt", "c.exe|d.exe")
    End Sub

    <Fact>
    Public Sub ShortcutRunsProgramWithGameOrOnlyKills()
        Dim game = Path.Combine(Dir, "My Games", "Run Game.sh")
        Write(game, "true")
        OpenWindow()
        Click(250, 590)
        ' Creating a shortcut before a game is chosen opens a dialog that Escape closes.
        Dismiss(Find("^Create Shortcut$"), "Escape")
        Click(450, 438)
        Choose("Select a Game", game)
        Click(250, 590)
        Choose("Create Shortcut", Path.Combine(Dir, "game.lnk"))
        Assert.Contains("Shortcut created.", Answer())
        ' The game shortcut runs the program with /R and the game's path and takes its icon from
        ' the game.
        Dim shortcut = $"TargetPath={Dir}/AutoTaskKill.exe|Arguments=/R {game}|WindowStyle=1|IconLocation={game}"
        Expect("game.lnk", shortcut)
        Click(200, 438)
        ' Emptying the game box makes the next shortcut carry /K with no icon.
        Run("xdotool", "key ctrl+a BackSpace")
        Click(250, 590)
        Choose("Create Shortcut", Path.Combine(Dir, "kill.lnk"))
        Assert.Contains("Shortcut created.", Answer())
        shortcut = $"TargetPath={Dir}/AutoTaskKill.exe|Arguments=/K|WindowStyle=1|IconLocation="
        Expect("kill.lnk", shortcut)
    End Sub

    <Fact>
    Public Sub KillEndsListedProcessesAndExits()
        Write("list.txt", "atkdemo.exe", "atkmissing.exe")
        ' Two instances show that every matching process is ended, not just the first.
        Dim demos = {StartDemo(), StartDemo()}
        Start("/K")
        Assert.Contains("Tasks have been stoppped.", Answer())
        Assert.True(Program.WaitForExit(15000))
        Assert.All(demos, Sub(demo) Assert.True(demo.WaitForExit(5000)))
        ' The name with no running process makes the program print an ERROR line.
        Assert.Contains("ERROR", Lines("out.txt"))
    End Sub

    <Fact>
    Public Sub RunEndsListedProcessesStartsGameAndExitsWithOption1()
        Write("list.txt", "atkdemo.exe")
        Dim game = Path.Combine(Dir, "My Games", "Run Game.sh")
        ' $$ is the shell's process id, and exec keeps it for sleep. The pid file therefore names
        ' the game process, which must outlive the program with option 1.
        Write(game, "echo $$ > ""$0.pid""", "exec sleep 30")
        SaveOption(1)
        Dim demo = StartDemo()
        Start("/R " & game)
        Assert.True(Program.WaitForExit(20000))
        Assert.True(demo.HasExited)
        Dim pid As Integer
        Wait(Function() Integer.TryParse(Lines(game & ".pid"), pid))
        Dim running = Process.GetProcessById(pid)
        ' Added so that Dispose kills the still-running game.
        Started.Add(running)
        Assert.False(running.HasExited)
    End Sub

    <Fact>
    Public Sub RunRestartsProgramsAfterGameWithOption2AndNamesTheOneThatFails()
        Write("My Games/Run Game.sh", "sleep 1", "echo game")
        Write("app1.sh", "echo app1")
        Write("app2.sh", "echo app2")
        Write("list2.txt", Path.Combine(Dir, "app1.sh"), Path.Combine(Dir, "missing.exe"), Path.Combine(Dir, "app2.sh"))
        SaveOption(2)
        Start("/R " & Path.Combine(Dir, "My Games", "Run Game.sh"))
        ' The restart entry that cannot be started is named in a message box.
        Assert.Contains(Path.Combine(Dir, "missing.exe"), Answer())
        Assert.True(Program.WaitForExit(15000))
        Dim printed = Lines("out.txt").Split("|"c)
        ' The game's line must come first. The restarted programs may print in either order, so
        ' they are sorted before comparing.
        Assert.Equal({"game", "app1", "app2"}, {printed(0)}.Concat(printed.Skip(1).OrderBy(Function(l) l)))
    End Sub

    <Fact>
    Public Sub RunAsksForRestartAfterGameWithOption3()
        Write("My Games/Run Game.sh", "sleep 1", "echo game")
        SaveOption(3)
        Start("/R " & Path.Combine(Dir, "My Games", "Run Game.sh"))
        Assert.True(Program.WaitForExit(20000))
        ' After the game ends, option 3 runs the shutdown command found on PATH, and its output
        ' follows the game's.
        Expect("out.txt", "game|shutdown: the computer would restart in 60 seconds (stand-in: nothing happens).")
    End Sub

    <Fact>
    Public Sub UnknownArgumentShowsUsageAndExits()
        Start("/X")
        Assert.Contains("Auto TaskKill supports the following arguments:", Answer())
        Assert.True(Program.WaitForExit(15000))
    End Sub

    <Fact>
    Public Sub TaskListRunsTasklistThroughCmdOnStandardOutput()
        Dim demo = StartDemo()
        OpenWindow()
        Click(450, 40)
        Wait(Function() If(Lines("out.txt"), "").Contains("atkdemo.exe"))
        ' The tasklist row must show the demo's name, its process id and the Console session.
        Assert.Matches($"Image Name .*atkdemo.exe +{demo.Id} Console", Lines("out.txt"))
    End Sub
End Class
