Imports System.Globalization
Imports System.IO
Imports Xunit

' Each test runs the built DemoSetup.exe as a user does: under mono with MONO_IOMAP=all, in a fresh
' folder of its own, on the display that the README's test command gives, until it ends by itself.
Public Class DemoSetupTests

    ''' <summary>
    ''' Four levels up from the test output reaches the folder holding src, where the DemoSetup
    ''' build lies.
    ''' </summary>
    Private Shared ReadOnly BuildFolder As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src", "bin", "Debug", "net48"))
    Private Shared ReadOnly StartedPrograms As String() = {"Tracker Monitor", "Tracker Processor", "Tracker Express"}

    Private Shared Function NewFolder(withStandIns As Boolean) As String
        Dim folder = Path.Combine(Path.GetTempPath(), "DemoSetupRun-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        For Each builtFile In Directory.GetFiles(BuildFolder)
            Dim name = Path.GetFileName(builtFile)
            ' The Tracker program files are copied only when asked for, so DemoSetup either finds
            ' those programs beside it or misses them.
            If withStandIns OrElse Not name.StartsWith("Tracker ") Then File.Copy(builtFile, Path.Combine(folder, name))
        Next
        Return folder
    End Function

    Private Shared Sub RunDemoSetup(folder As String, Optional timeZone As String = "UTC")
        Dim info As New ProcessStartInfo("mono", "DemoSetup.exe") With {.WorkingDirectory = folder, .UseShellExecute = False}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        ' TZ sets the zone in which DemoSetup reads its local time; UTC unless a test chooses
        ' another.
        info.EnvironmentVariables("TZ") = timeZone
        Using demo = Process.Start(info)
            ' Three minutes; a run that hangs is killed and fails the test instead of blocking it.
            If Not demo.WaitForExit(180000) Then
                demo.Kill()
                Assert.True(False, "DemoSetup did not end by itself")
            End If
        End Using
    End Sub

    Private Shared Function Listing(folder As String) As String()
        ' Paths relative to the folder, each starting with a separator, sorted so two listings
        ' compare regardless of enumeration order.
        Return Directory.GetFileSystemEntries(folder, "*", SearchOption.AllDirectories).Select(Function(entry) entry.Substring(folder.Length)).OrderBy(Function(entry) entry).ToArray()
    End Function

    ''' <summary>
    ''' Top-level entries only, as bare names, sorted.
    ''' </summary>
    Private Shared Function Names(folder As String, pattern As String) As String()
        Return Directory.GetFileSystemEntries(folder, pattern).Select(Function(entry) Path.GetFileName(entry)).OrderBy(Function(entry) entry).ToArray()
    End Function

    Private Shared Sub AssertStartedInOrder(folder As String)
        Assert.Equal(StartedPrograms, File.ReadAllLines(Path.Combine(folder, "stand-ins.log")))
    End Sub

    Private Shared Sub AssertQueued(queued As String, folderName As String, jobFile As String)
        Dim files = Names(Path.Combine(queued, folderName), "*")
        ' A queued job folder holds exactly the preset's file plus one TrackerDemo-NN.txt.
        Assert.Equal(2, files.Length)
        Assert.Contains(jobFile, files)
        Assert.Matches("^TrackerDemo-\d\d\.txt$", files.First(Function(name) name <> jobFile))
    End Sub

    ' One line's data file for one day: header, then records numbered from #1 whose times run on
    ' from midnight by their durations, each duration between the line number and one more, and
    ' the UTC column equal to the local time column converted.
    Private Shared Sub AssertDataFile(path As String, line As Integer, day As Date, zone As TimeZoneInfo)
        Dim records = File.ReadAllLines(path)
        Assert.Equal("rec#" & vbTab & "local time" & vbTab & " UTC timestamp" & vbTab & "duration (secs)" & vbTab & "DST", records(0))
        ' Header plus at least two records.
        Assert.True(records.Length > 2, path)
        Dim previous As Date = day
        For index = 1 To records.Length - 1
            Dim columns = records(index).Split(CChar(vbTab))
            ' The UTC column, like its header, starts with a space, which the pattern includes.
            Dim utc = Date.ParseExact(columns(2), " yyyy/MM/dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
            ' Local time is derived from the UTC column, so the local column and the date check
            ' test that the two agree in the given zone.
            Dim local = TimeZoneInfo.ConvertTimeFromUtc(utc, zone)
            Dim duration = Double.Parse(columns(3), CultureInfo.InvariantCulture)
            Assert.Equal("#" & index, columns(0))
            Assert.Equal(local.ToString("HH:mm:ss"), columns(1))
            Assert.Equal(day, local.Date)
            Assert.InRange(duration, line, line + 0.999)
            If index = 1 Then
                ' The first record may fall anywhere after midnight up to its own duration, with 2
                ' ms slack.
                Assert.InRange((local - previous).TotalSeconds, 0, duration + 0.002)
            Else
                ' Later records follow the previous one by their duration: 00:00:07.000 and a 5.3
                ' s duration put the next at 00:00:12.300, give or take 2 ms.
                Assert.InRange((local - previous).TotalSeconds, duration - 0.002, duration + 0.002)
            End If
            previous = local
        Next
    End Sub

    <Fact>
    Public Sub BuildsTheDemo()
        Dim folder = NewFolder(True)
        ' A leftover demo in Backup that the run is expected to remove.
        Dim oldDemo = Path.Combine(folder, "Backup", "TrackerDemo", "Cycles")
        Directory.CreateDirectory(oldDemo)
        File.WriteAllText(Path.Combine(oldDemo, "old.txt"), "old")
        ' Kolkata is UTC+5:30 with no daylight saving, so local and UTC columns differ by a fixed
        ' offset that is not a whole number of hours.
        Dim zone = TimeZoneInfo.FindSystemTimeZoneById("Asia/Kolkata")
        ' Taken before the run, in the same zone, so the expected days and the queue timestamp
        ' follow DemoSetup's local clock.
        Dim started = TimeZoneInfo.ConvertTimeFromUtc(Date.UtcNow, zone)

        RunDemoSetup(folder, "Asia/Kolkata")

        Assert.True(File.Exists(Path.Combine(folder, "Demo.txt")))
        Dim demo = Path.Combine(folder, "TrackerDemo")
        Assert.True(Directory.Exists(Path.Combine(demo, "Cycles")) And Directory.Exists(Path.Combine(demo, "States")))
        ' Each ? matches one character, so this counts names with a two-character number after
        ' TrackerDemo- followed by a space.
        Assert.Equal(13, Names(demo, "TrackerDemo-?? *.txt").Length)
        For Each day As Date In {started.Date.AddDays(-1), started.Date}
            For line = 1 To 48
                ' Data files sit under year, year-month and full-date folders.
                AssertDataFile(Path.Combine(demo, day.ToString("yyyy"), day.ToString("yyyyMM"), day.ToString("yyyyMMdd"), "Tracker Data TrackerDemo-" & line.ToString("00") & " " & day.ToString("yyyyMMdd") & ".txt"), line, day, zone)
            Next
        Next
        Assert.True(Directory.Exists(Path.Combine(folder, "Translations")))

        Dim group1 = Path.Combine(folder, "Machine Group 1")
        Assert.Equal(24, Names(group1, "Event *.txt").Length)
        Assert.StartsWith("[WO#]", File.ReadAllText(Path.Combine(group1, "Fields.txt")))
        Assert.Equal({"Doohickeys.txt", "Gizmos.txt", "Widgets.txt"}, Names(Path.Combine(group1, "Presets"), "*"))
        Dim queued1 = Path.Combine(group1, "Queued")
        Dim queuedNames = Names(queued1, "*")
        Assert.Equal(3, queuedNames.Length)
        Dim gizmos = queuedNames.Single(Function(name) name.EndsWith("] Gizmos"))
        ' The name is [timestamp] Gizmos: skipping the opening bracket and the 8 characters of "]
        ' Gizmos" leaves the 15-character timestamp.
        Dim timestamp = Date.ParseExact(gizmos.Substring(1, gizmos.Length - 9), "yyyyMMdd HHmmss", CultureInfo.InvariantCulture)
        ' The timestamp must lie four hours before the start, from one second earlier to five
        ' minutes later, to allow for run time.
        Assert.InRange(timestamp, started.AddHours(-4).AddSeconds(-1), started.AddHours(-4).AddMinutes(5))
        AssertQueued(queued1, gizmos, "Gizmos.txt")
        ' The other presets are queued with empty brackets.
        AssertQueued(queued1, "[] Doohickeys", "Doohickeys.txt")
        AssertQueued(queued1, "[] Widgets", "Widgets.txt")

        Dim group2 = Path.Combine(folder, "Machine Group 2")
        Assert.Equal(4, Names(group2, "Event *.txt").Length)
        Assert.StartsWith("[WO#]", File.ReadAllText(Path.Combine(group2, "Fields.txt")))
        Assert.Equal({"Thingamajig.txt", "Whatchamacallit.txt"}, Names(Path.Combine(group2, "Presets"), "*"))
        Dim queued2 = Path.Combine(group2, "Queued")
        Assert.Equal(2, Names(queued2, "*").Length)
        AssertQueued(queued2, "[] Thingamajig", "Thingamajig.txt")
        AssertQueued(queued2, "[] Whatchamacallit", "Whatchamacallit.txt")

        Assert.True(Directory.Exists(Path.Combine(folder, "Backup")))
        ' Backup itself stays, but the old TrackerDemo inside it is gone.
        Assert.False(Directory.Exists(Path.Combine(folder, "Backup", "TrackerDemo")))
        AssertStartedInOrder(folder)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub RefusesWithoutThePrograms()
        Dim folder = NewFolder(False)
        Dim before = Listing(folder)

        RunDemoSetup(folder)

        ' Without the Tracker programs nothing is added or removed.
        Assert.Equal(before, Listing(folder))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub KeepsAnExistingDemo()
        Dim folder = NewFolder(True)
        ' An existing Machine Group 2 folder counts as a demo already set up.
        Directory.CreateDirectory(Path.Combine(folder, "Machine Group 2"))
        Dim before = Listing(folder)

        RunDemoSetup(folder)

        ' The only new entry is the log written by the started programs, added in Listing's format
        ' and re-sorted before comparing.
        Assert.Equal(before.Concat({Path.DirectorySeparatorChar & "stand-ins.log"}).OrderBy(Function(entry) entry), Listing(folder))
        ' Even with an existing demo, all three programs are started in order.
        AssertStartedInOrder(folder)
        Directory.Delete(folder, True)
    End Sub

End Class
