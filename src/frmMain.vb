' Builds a demo data set on disk one step per timer tick and then starts the tracker programs. The
' step number lives in a Static variable inside Timer1_Tick. Each tick runs one Case and then
' advances to the next, so folders are always created one step before files are written into them.
' If demo folders already exist, every build step is skipped and the program goes straight to
' launching. CreateTrackerDataFile writes random cycle records, using DirectoryName, DataFileName
' and CreateDirectory for the per-day folder and file names. The class-level strings are the exact
' text of the files written, and failures in the helpers are recorded in strError.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO

Public Class frmMain

    Private Const MODULENAME As String = "frmMain"
    ''' <summary>
    ''' Used three ways: as a folder name under strCurrentDirectory, as the substring that detects a
    ''' running instance among window titles, and as a substring that marks folders for deletion.
    ''' Changing it affects all three at once.
    ''' </summary>
    Private Const TRACKERDEMO As String = "TrackerDemo"
    ''' <summary>
    ''' DataFileName puts this prefix before "TrackerDemo-NN ", and the trailing space separates the
    ''' two parts in the file name.
    ''' </summary>
    Private Const DATAFILE_PREFIX As String = "Tracker Data "    ' tracker data file prefix

    ''' <summary>
    ''' The group and subfolder constants end in a backslash, so a name can follow directly, as in
    ''' strCurrentDirectory &amp; MACHINEGROUP1 &amp; PRESETS &amp; "Gizmos.txt". TRACKERDEMO has no
    ''' trailing backslash, so the code adds "\" itself after it.
    ''' </summary>
    Private Const MACHINEGROUP1 As String = "Machine Group 1\"
    Private Const MACHINEGROUP2 As String = "Machine Group 2\"
    Private Const PRESETS As String = "Presets\"
    Private Const QUEUED As String = "Queued\"
    Private Const TRANSLATIONS As String = "Translations\"

    ''' <summary>
    ''' Tab-separated list of 13 file names that state 2 writes as empty files in the TrackerDemo
    ''' folder, so each name is all the file carries. Every entry, including the last, ends with a
    ''' tab, so Split returns a trailing empty element, which the writer skips. The "TrackerDemo-NN
    ''' " part has the same two-digit form that DataFileName gives the data files.
    ''' </summary>
    Private strMachineNames As String = "TrackerDemo-01 Dept1 Grumpy.txt" & vbTab &
                                        "TrackerDemo-02 Dept1 Bashful.txt" & vbTab &
                                        "TrackerDemo-03 Dept1 Happy.txt" & vbTab &
                                        "TrackerDemo-04 Dept1 Sleepy.txt" & vbTab &
                                        "TrackerDemo-05 Dept1 Sneezy.txt" & vbTab &
                                        "TrackerDemo-06 Dept1 Doc.txt" & vbTab &
                                        "TrackerDemo-07 Dept1 Dopey.txt" & vbTab &
                                        "TrackerDemo-08 Chipmunks Alvin.txt" & vbTab &
                                        "TrackerDemo-09 Chipmunks Simon.txt" & vbTab &
                                        "TrackerDemo-10 Chipmunks Theodore.txt" & vbTab &
                                        "TrackerDemo-11 Stooges Moe.txt" & vbTab &
                                        "TrackerDemo-12 Stooges Larry.txt" & vbTab &
                                        "TrackerDemo-13 Stooges Curly.txt" & vbTab

    Private strEvents As String = "Event Sun Mon Tue Wed Thu Fri Sat @0000 CShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @0100 CShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @0200 CShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @0300 CShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @0400 CShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @0500 CShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @0600 CShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @0700 AShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @0800 AShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @0900 AShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @1000 AShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @1100 AShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @1200 AShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @1300 AShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @1400 AShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @1500 BShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @1600 BShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @1700 BShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @1800 BShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @1900 BShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @2000 BShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @2100 BShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @2200 BShift.txt" & vbTab &
                                "Event Sun Mon Tue Wed Thu Fri Sat @2300 CShift.txt" & vbTab

    Private strEvents2 As String = "Event Off Fri @2300.txt" & vbTab &
                              "Event On Mon Tue Wed Thu Fri @0700 AShift.txt" & vbTab &
                              "Event On Mon Tue Wed Thu Fri @1500 BShift.txt" & vbTab &
                              "Event On Sun Mon Tue Wed Thu @2300 CShift.txt" & vbTab

    ''' <summary>
    ''' Text written verbatim as Machine Group 1's Fields.txt. The layout is a bracketed section
    ''' name, then one field name per line with an optional format in parentheses. Lines starting
    ''' with " =" list the choices for the field above them. Assignment and "if ... then" rule lines
    ''' follow, grouped under "****" headings, and the "[WO# part]" section repeats the same layout.
    ''' Doubled quotes inside the VB literals become single quote characters in the file.
    ''' </summary>
    Private strFields As String = "[WO#]" & vbCrLf &
                                  "machine" & vbCrLf &
                                  "description" & vbCrLf &
                                  "status" & vbCrLf &
                                  " =setup" & vbCrLf &
                                  " =production" & vbCrLf &
                                  " =suspended" & vbCrLf &
                                  "operator" & vbCrLf &
                                  " = " & vbCrLf &
                                  " =Oliver" & vbCrLf &
                                  " =Frank" & vbCrLf &
                                  " =Grace" & vbCrLf &
                                  " =Henry" & vbCrLf &
                                  "minimum cycle (0.000)" & vbCrLf &
                                  "nominal cycle (0.000)" & vbCrLf &
                                  "maximum cycle (0.000)" & vbCrLf &
                                  "downtime limit (0.000)" & vbCrLf &
                                  "current cycle (0.000)" & vbCrLf &
                                  "previous cycle (0.000)" & vbCrLf &
                                  "line status color" & vbCrLf &
                                  "job status color" & vbCrLf &
                                  "job start date (yyyy/MM/dd HH:mm:ss.fff)" & vbCrLf &
                                  "job runtime (0.000)" & vbCrLf &
                                  "job runtime in hours (0.000)" & vbCrLf &
                                  "job cycle count (0)" & vbCrLf &
                                  "job downtime (0.000)" & vbCrLf &
                                  "job downtime in hours (0.000)" & vbCrLf &
                                  "job downtime occurs (0)" & vbCrLf &
                                  "job average cycle (0.000)" & vbCrLf &
                                  "job average efficiency (0.000)" & vbCrLf &
                                  "job run cycle (0.000)" & vbCrLf &
                                  "job run efficiency (0.000)" & vbCrLf &
                                  "job required by date (yyyy/MM/dd)" & vbCrLf &
                                  "job OEE availability (0.000)" & vbCrLf &
                                  "job OEE performance (0.000)" & vbCrLf &
                                  "shift" & vbCrLf &
                                  "shift runtime (0.000)" & vbCrLf &
                                  "shift runtime in HHmmss (HH:mm:ss)" & vbCrLf &
                                  "shift cycle count (0)" & vbCrLf &
                                  "shift downtime (0.000)" & vbCrLf &
                                  "shift downtime occurs (0)" & vbCrLf &
                                  "shift average cycle (0.000)" & vbCrLf &
                                  "shift average efficiency (0.000)" & vbCrLf &
                                  "shift run cycle (0.000)" & vbCrLf &
                                  "shift run efficiency (0.000)" & vbCrLf &
                                  "DOWN" & vbCrLf &
                                  "downtime duration (0.000)" & vbCrLf &
                                  "last downtime start date (yyyy/MM/dd HH:mm:ss.fff)" & vbCrLf &
                                  "last downtime end date (yyyy/MM/dd HH:mm:ss.fff)" & vbCrLf &
                                  "last downtime duration (0.000)" & vbCrLf &
                                  "last downtime reason" & vbCrLf &
                                  "machine = JOB.TRACKER_LINE" & vbCrLf &
                                  "job start date = JOB.STARTDATE" & vbCrLf &
                                  "current cycle = CURRENT.SECONDS" & vbCrLf &
                                  "previous cycle = LASTFULL.SECONDS" & vbCrLf & vbCrLf &
                                  "   **** COUNT RESETS" & vbCrLf &
                                  "if CURRENT.EVENT=""TRUE"" then CLEAR shift runtime" & vbCrLf &
                                  "if CURRENT.EVENT=""TRUE"" then CLEAR shift cycle count" & vbCrLf &
                                  "if CURRENT.EVENT=""TRUE"" then CLEAR shift downtime" & vbCrLf &
                                  "if CURRENT.EVENT=""TRUE"" then CLEAR shift downtime occurs" & vbCrLf & vbCrLf &
                                  "   **** CURRENT SHIFT" & vbCrLf &
                                  "if shift = NULL then shift = CURRENT.EVENT_TEXT" & vbCrLf &
                                  "if CURRENT.EVENT=""TRUE"" then shift = CURRENT.EVENT_TEXT" & vbCrLf & vbCrLf &
                                  "   **** RUNTIME, CYCLE COUNTS" & vbCrLf &
                                  "if previous.status = ""production"" and status = ""production"" and not CURRENT.SUSPENDED then job runtime = job runtime + (CURRENT.SECONDS - PREVIOUS.SECONDS)" & vbCrLf &
                                  "job runtime in hours = job runtime / 3600" & vbCrLf &
                                  "if status = ""production"" and not CURRENT.SUSPENDED  and not CURRENT.PARTIAL then job cycle count = job cycle count + 1" & vbCrLf &
                                  "if previous.status = ""production"" and status = ""production"" and not CURRENT.SUSPENDED then shift runtime = shift runtime + (CURRENT.SECONDS - PREVIOUS.SECONDS)" & vbCrLf &
                                  "shift runtime in HHmmss = shift runtime" & vbCrLf &
                                  "if status = ""production"" and not CURRENT.SUSPENDED  and not CURRENT.PARTIAL then shift cycle count = shift cycle count + 1" & vbCrLf & vbCrLf &
                                  "   **** DOWNTIME" & vbCrLf &
                                  "if previous.status = ""production"" and status = ""production""and not CURRENT.SUSPENDED and downtime limit > 0 and current cycle > downtime limit then DOWN = ""TRUE"" else DOWN = ""FALSE""" & vbCrLf &
                                  "if (previous.DOWN = ""FALSE"" or previous.DOWN = NULL) and DOWN = ""TRUE"" then last downtime start date = LASTFULL.TIMESTAMP + downtime limit" & vbCrLf &
                                  "if (previous.DOWN = ""FALSE"" or previous.DOWN = NULL) and DOWN = ""TRUE"" then job downtime occurs =  job downtime occurs + 1" & vbCrLf &
                                  "if (previous.DOWN = ""FALSE"" or previous.DOWN = NULL) and DOWN = ""TRUE"" then shift downtime occurs =  shift downtime occurs + 1" & vbCrLf &
                                  "if (previous.DOWN = ""FALSE"" or previous.DOWN = NULL) and DOWN = ""TRUE"" then CLEAR last downtime end date" & vbCrLf &
                                  "if (previous.DOWN = ""FALSE"" or previous.DOWN = NULL) and DOWN = ""TRUE"" then CLEAR last downtime duration" & vbCrLf &
                                  "if (previous.DOWN = ""FALSE"" or previous.DOWN = NULL) and DOWN = ""TRUE"" then CLEAR last downtime reason" & vbCrLf &
                                  "if (previous.DOWN = ""FALSE"" or previous.DOWN = NULL) and DOWN = ""TRUE"" then CLEAR downtime duration" & vbCrLf &
                                  "if (previous.DOWN = ""FALSE"" or previous.DOWN = NULL) and DOWN = ""TRUE"" then SNAPSHOT last downtime start date" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""TRUE"" then downtime duration = downtime duration + (CURRENT.SECONDS - PREVIOUS.SECONDS)" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""TRUE"" then job downtime = job downtime + (CURRENT.SECONDS - PREVIOUS.SECONDS)" & vbCrLf &
                                  "job downtime in hours = job downtime / 3600" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""TRUE"" then shift downtime = shift downtime + (CURRENT.SECONDS - PREVIOUS.SECONDS)" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""FALSE"" then last downtime end date = CURRENT.TIMESTAMP" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""FALSE"" then last downtime duration = CURRENT.TIMESTAMP - last downtime start date" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""FALSE"" then job downtime = previous.job downtime + (CURRENT.SECONDS - PREVIOUS.SECONDS)" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""FALSE"" then shift downtime = previous.shift downtime + (CURRENT.SECONDS - PREVIOUS.SECONDS)" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""FALSE"" then CLEAR downtime duration" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""FALSE"" then SNAPSHOT last downtime end date" & vbCrLf & vbCrLf &
                                  "   **** CALCULATIONS" & vbCrLf &
                                  "job average cycle = job runtime / job cycle count" & vbCrLf &
                                  "job average efficiency = (nominal cycle / job average cycle) * 100" & vbCrLf &
                                  "job run cycle = (job runtime - job downtime) / job cycle count" & vbCrLf &
                                  "job run efficiency = (nominal cycle / job run cycle) * 100" & vbCrLf &
                                  "job OEE availability = (job runtime - job downtime) / job runtime" & vbCrLf &
                                  "job OEE performance = nominal cycle / ((job runtime - job downtime) / job cycle count)" & vbCrLf &
                                  "shift average cycle = shift runtime / shift cycle count" & vbCrLf &
                                  "shift average efficiency = (nominal cycle / shift average cycle) * 100" & vbCrLf &
                                  "shift run cycle = (shift runtime - shift downtime) / shift cycle count" & vbCrLf &
                                  "shift run efficiency = (nominal cycle / shift run cycle) * 100" & vbCrLf & vbCrLf &
                                  "   **** LINE STATUS COLORS" & vbCrLf &
                                  "line status color = COLOR_GREEN" & vbCrLf &
                                  "if status = ""production"" and CURRENT.PARTIAL and ( previous cycle < minimum cycle) then line status color = COLOR_MAGENTA" & vbCrLf &
                                  "if status = ""production"" and not CURRENT.PARTIAL and ( current cycle < minimum cycle) then line status color = COLOR_MAGENTA" & vbCrLf &
                                  "if status = ""production"" and maximum cycle > 0 and CURRENT.PARTIAL and ( previous cycle > maximum cycle) then line status color = COLOR_MAGENTA" & vbCrLf &
                                  "if status = ""production"" and maximum cycle > 0 and not CURRENT.PARTIAL and ( current cycle > maximum cycle) then line status color = COLOR_MAGENTA" & vbCrLf &
                                  "if DOWN = ""TRUE"" then line status color = COLOR_RED" & vbCrLf &
                                  "if CURRENT.SUSPENDED then line status color = COLOR_BLUE" & vbCrLf & vbCrLf &
                                  "   **** JOB STATUS COLORS" & vbCrLf &
                                  "job status color = COLOR_MEDIUMSEAGREEN" & vbCrLf &
                                  "if status = ""production"" and (job average cycle < minimum cycle ) then job status color = COLOR_VIOLET" & vbCrLf &
                                  "if status = ""production"" and maximum cycle > 0 and (job average cycle > maximum cycle) then job status color = COLOR_KHAKI" & vbCrLf &
                                  "if CURRENT.SUSPENDED then job status color = COLOR_BLUE" & vbCrLf & vbCrLf &
                                  "   **** ALERTS" & vbCrLf &
                                  "if previous.DOWN = ""FALSE"" and DOWN = ""TRUE"" then ALERT machine down" & vbCrLf &
                                  "if DOWN = ""TRUE"" and   previous.downtime duration <= 150 and  downtime duration > 150 then ALERT machine still down" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""FALSE"" then ALERT end of down event" & vbCrLf & vbCrLf & vbCrLf &
                                  "[WO# part]" & vbCrLf &
                                  "part number" & vbCrLf &
                                  "cavities (0)" & vbCrLf &
                                  "part weight (0.000)" & vbCrLf &
                                  "shift parts made (0)" & vbCrLf &
                                  "shift flash (0)" & vbCrLf &
                                  "shift short (0)" & vbCrLf &
                                  "shift burnt (0)" & vbCrLf &
                                  "shift parts rejected (0)" & vbCrLf &
                                  "shift percent parts rejected (0.000)" & vbCrLf &
                                  "job parts requested (0)" & vbCrLf &
                                  "job parts made (0)" & vbCrLf &
                                  "job parts rejected (0)" & vbCrLf &
                                  "job percent parts rejected (0.000)" & vbCrLf &
                                  "job parts to go (0)" & vbCrLf &
                                  "job hours to go (0.000)" & vbCrLf &
                                  "job material to go (0.000)" & vbCrLf &
                                  "job stop date (yyyy/MM/dd)" & vbCrLf &
                                  "JOB LATE" & vbCrLf &
                                  "cushion in hours (0.000)" & vbCrLf &
                                  "OEE quality (0.000)" & vbCrLf &
                                  "OEE overall (0.000)" & vbCrLf &
                                  "previous job parts rejected (0)" & vbCrLf & vbCrLf & vbCrLf &
                                  "if CURRENT.EVENT=""TRUE"" then CLEAR shift parts made" & vbCrLf &
                                  "if CURRENT.EVENT=""TRUE"" then previous job parts rejected = job parts rejected" & vbCrLf &
                                  "if CURRENT.EVENT=""TRUE"" then CLEAR shift flash" & vbCrLf &
                                  "if CURRENT.EVENT=""TRUE"" then CLEAR shift short" & vbCrLf &
                                  "if CURRENT.EVENT=""TRUE"" then CLEAR shift burnt" & vbCrLf & vbCrLf &
                                  "   **** PARTS" & vbCrLf &
                                  "if status = ""production"" and not CURRENT.SUSPENDED and not CURRENT.PARTIAL then shift parts made = shift parts made + cavities" & vbCrLf &
                                  "shift parts rejected = shift flash + shift short + shift burnt" & vbCrLf &
                                  "shift percent parts rejected = (shift parts rejected / shift parts made) * 100" & vbCrLf &
                                  "if status = ""production"" and not CURRENT.SUSPENDED and not CURRENT.PARTIAL then job parts made = job parts made + cavities" & vbCrLf &
                                  "job parts rejected = previous job parts rejected + shift flash + shift short + shift burnt" & vbCrLf &
                                  "job percent parts rejected = (job parts rejected / job parts made) * 100" & vbCrLf &
                                  "job parts to go = job parts requested - (job parts made - job parts rejected)" & vbCrLf &
                                  "job hours to go = ((job parts to go / cavities) * nominal cycle) / 3600" & vbCrLf &
                                  "job material to go = job parts to go * part weight" & vbCrLf &
                                  "job stop date = CURRENT.TIMESTAMP + ((job parts to go / cavities) * nominal cycle)" & vbCrLf &
                                  "if job required by date > 0 and job stop date > job required by date then JOB LATE = COLOR_CYAN else JOB LATE = ""FALSE""" & vbCrLf &
                                  "if job required by date > 0 then cushion in hours = (job stop date - job required by date) / 3600 else cushion in hours = 0" & vbCrLf &
                                  "OEE quality = (job parts made - job parts rejected) / job parts made" & vbCrLf &
                                  "OEE overall = job OEE availability * job OEE performance * OEE quality" & vbCrLf

    ''' <summary>
    ''' Text written verbatim as Machine Group 2's Fields.txt. It follows the same layout as
    ''' strFields but has no shift field, no shift counters and no "in hours" fields, and it lacks
    ''' the shift rules and the event-driven CLEAR block. Its part section ends, rather than starts,
    ''' with the rule that copies job parts rejected on an event.
    ''' </summary>
    Private strFields2 As String = "[WO#]" & vbCrLf &
                                  "machine" & vbCrLf &
                                  "description" & vbCrLf &
                                  "status" & vbCrLf &
                                  " =setup" & vbCrLf &
                                  " =production" & vbCrLf &
                                  " =suspended" & vbCrLf &
                                  "operator" & vbCrLf &
                                  " = " & vbCrLf &
                                  " =Oliver" & vbCrLf &
                                  " =Frank" & vbCrLf &
                                  " =Grace" & vbCrLf &
                                  " =Henry" & vbCrLf &
                                  "minimum cycle (0.000)" & vbCrLf &
                                  "nominal cycle (0.000)" & vbCrLf &
                                  "maximum cycle (0.000)" & vbCrLf &
                                  "downtime limit (0.000)" & vbCrLf &
                                  "current cycle (0.000)" & vbCrLf &
                                  "previous cycle (0.000)" & vbCrLf &
                                  "line status color" & vbCrLf &
                                  "job status color" & vbCrLf &
                                  "job start date (yyyy/MM/dd HH:mm:ss.fff)" & vbCrLf &
                                  "job runtime (0.000)" & vbCrLf &
                                  "job cycle count (0)" & vbCrLf &
                                  "job downtime (0.000)" & vbCrLf &
                                  "job downtime occurs (0)" & vbCrLf &
                                  "job average cycle (0.000)" & vbCrLf &
                                  "job average efficiency (0.000)" & vbCrLf &
                                  "job run cycle (0.000)" & vbCrLf &
                                  "job run efficiency (0.000)" & vbCrLf &
                                  "job required by date (yyyy/MM/dd)" & vbCrLf &
                                  "job OEE availability (0.000)" & vbCrLf &
                                  "job OEE performance (0.000)" & vbCrLf &
                                  "DOWN" & vbCrLf &
                                  "downtime duration (0.000)" & vbCrLf &
                                  "last downtime start date (yyyy/MM/dd HH:mm:ss.fff)" & vbCrLf &
                                  "last downtime end date (yyyy/MM/dd HH:mm:ss.fff)" & vbCrLf &
                                  "last downtime duration (0.000)" & vbCrLf &
                                  "last downtime reason" & vbCrLf & vbCrLf &
                                  "machine = JOB.TRACKER_LINE" & vbCrLf &
                                  "job start date = JOB.STARTDATE" & vbCrLf &
                                  "current cycle = CURRENT.SECONDS" & vbCrLf &
                                  "previous cycle = LASTFULL.SECONDS" & vbCrLf &
                                  "machine = JOB.TRACKER_LINE" & vbCrLf &
                                  "job start date = JOB.STARTDATE" & vbCrLf &
                                  "current cycle = CURRENT.SECONDS" & vbCrLf &
                                  "previous cycle = LASTFULL.SECONDS" & vbCrLf & vbCrLf &
                                  "   **** RUNTIME, CYCLE COUNTS" & vbCrLf &
                                  "if previous.status = ""production"" and status = ""production"" and not CURRENT.SUSPENDED then job runtime = job runtime + (CURRENT.SECONDS - PREVIOUS.SECONDS)" & vbCrLf &
                                  "if status = ""production"" and not CURRENT.SUSPENDED  and not CURRENT.PARTIAL then job cycle count = job cycle count + 1" & vbCrLf & vbCrLf &
                                  "   **** DOWNTIME" & vbCrLf &
                                  "if previous.status = ""production"" and status = ""production""and not CURRENT.SUSPENDED and downtime limit > 0 and current cycle > downtime limit then DOWN = ""TRUE"" else DOWN = ""FALSE""" & vbCrLf &
                                  "if (previous.DOWN = ""FALSE"" or previous.DOWN = NULL) and DOWN = ""TRUE"" then last downtime start date = LASTFULL.TIMESTAMP + downtime limit" & vbCrLf &
                                  "if (previous.DOWN = ""FALSE"" or previous.DOWN = NULL) and DOWN = ""TRUE"" then job downtime occurs =  job downtime occurs + 1" & vbCrLf &
                                  "if (previous.DOWN = ""FALSE"" or previous.DOWN = NULL) and DOWN = ""TRUE"" then CLEAR last downtime end date" & vbCrLf &
                                  "if (previous.DOWN = ""FALSE"" or previous.DOWN = NULL) and DOWN = ""TRUE"" then CLEAR last downtime duration" & vbCrLf &
                                  "if (previous.DOWN = ""FALSE"" or previous.DOWN = NULL) and DOWN = ""TRUE"" then CLEAR last downtime reason" & vbCrLf &
                                  "if (previous.DOWN = ""FALSE"" or previous.DOWN = NULL) and DOWN = ""TRUE"" then CLEAR downtime duration" & vbCrLf &
                                  "if (previous.DOWN = ""FALSE"" or previous.DOWN = NULL) and DOWN = ""TRUE"" then SNAPSHOT last downtime start date" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""TRUE"" then downtime duration = downtime duration + (CURRENT.SECONDS - PREVIOUS.SECONDS)" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""TRUE"" then job downtime = job downtime + (CURRENT.SECONDS - PREVIOUS.SECONDS)" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""FALSE"" then last downtime end date = CURRENT.TIMESTAMP" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""FALSE"" then last downtime duration = CURRENT.TIMESTAMP - last downtime start date" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""FALSE"" then job downtime = previous.job downtime + (CURRENT.SECONDS - PREVIOUS.SECONDS)" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""FALSE"" then CLEAR downtime duration" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""FALSE"" then SNAPSHOT last downtime end date" & vbCrLf & vbCrLf &
                                  "   **** CALCULATIONS" & vbCrLf &
                                  "job average cycle = job runtime / job cycle count" & vbCrLf &
                                  "job average efficiency = (nominal cycle / job average cycle) * 100" & vbCrLf &
                                  "job run cycle = (job runtime - job downtime) / job cycle count" & vbCrLf &
                                  "job run efficiency = (nominal cycle / job run cycle) * 100" & vbCrLf &
                                  "job OEE availability = (job runtime - job downtime) / job runtime" & vbCrLf &
                                  "job OEE performance = nominal cycle / ((job runtime - job downtime) / job cycle count)" & vbCrLf & vbCrLf &
                                  "   **** LINE STATUS COLORS" & vbCrLf &
                                  "line status color = COLOR_GREEN" & vbCrLf &
                                  "if status = ""production"" and CURRENT.PARTIAL and ( previous cycle < minimum cycle) then line status color = COLOR_MAGENTA" & vbCrLf &
                                  "if status = ""production"" and not CURRENT.PARTIAL and ( current cycle < minimum cycle) then line status color = COLOR_MAGENTA" & vbCrLf &
                                  "if status = ""production"" and CURRENT.PARTIAL and ( previous cycle < minimum cycle) then line status color = COLOR_MAGENTA" & vbCrLf &
                                  "if status = ""production"" and not CURRENT.PARTIAL and ( current cycle < minimum cycle) then line status color = COLOR_MAGENTA" & vbCrLf &
                                  "if status = ""production"" and maximum cycle > 0 and CURRENT.PARTIAL and ( previous cycle > maximum cycle) then line status color = COLOR_MAGENTA" & vbCrLf &
                                  "if status = ""production"" and maximum cycle > 0 and not CURRENT.PARTIAL and ( current cycle > maximum cycle) then line status color = COLOR_MAGENTA" & vbCrLf &
                                  "if DOWN = ""TRUE"" then line status color = COLOR_RED" & vbCrLf &
                                  "if CURRENT.SUSPENDED then line status color = COLOR_BLUE" & vbCrLf & vbCrLf &
                                  "   **** JOB STATUS COLORS" & vbCrLf &
                                  "job status color = COLOR_MEDIUMSEAGREEN" & vbCrLf &
                                  "if status = ""production"" and (job average cycle < minimum cycle ) then job status color = COLOR_VIOLET" & vbCrLf &
                                  "if status = ""production"" and maximum cycle > 0 and (job average cycle > maximum cycle) then job status color = COLOR_KHAKI" & vbCrLf &
                                  "if CURRENT.SUSPENDED then job status color = COLOR_BLUE" & vbCrLf & vbCrLf &
                                  "   **** ALERTS" & vbCrLf &
                                  "if previous.DOWN = ""FALSE"" and DOWN = ""TRUE"" then ALERT machine down" & vbCrLf &
                                  "if DOWN = ""TRUE"" and   previous.downtime duration <= 150 and  downtime duration > 150 then ALERT machine still down" & vbCrLf &
                                  "if previous.DOWN = ""TRUE"" and DOWN = ""FALSE"" then ALERT end of down event" & vbCrLf & vbCrLf & vbCrLf &
                                  "[WO# part]" & vbCrLf &
                                  "part number" & vbCrLf &
                                  "cavities (0)" & vbCrLf &
                                  "part weight (0.000)" & vbCrLf &
                                  "job parts requested (0)" & vbCrLf &
                                  "job parts made (0)" & vbCrLf &
                                  "job parts rejected (0)" & vbCrLf &
                                  "job percent parts rejected (0.000)" & vbCrLf &
                                  "job parts to go (0)" & vbCrLf &
                                  "job hours to go (0.000)" & vbCrLf &
                                  "job material to go (0.000)" & vbCrLf &
                                  "job stop date (yyyy/MM/dd)" & vbCrLf &
                                  "JOB LATE" & vbCrLf &
                                  "cushion in hours (0.000)" & vbCrLf &
                                  "OEE quality (0.000)" & vbCrLf &
                                  "OEE overall (0.000)" & vbCrLf &
                                  "previous job parts rejected (0)" & vbCrLf &
                                  "if status = ""production"" and not CURRENT.SUSPENDED and not CURRENT.PARTIAL then job parts made = job parts made + cavities" & vbCrLf &
                                  "job percent parts rejected = (job parts rejected / job parts made) * 100" & vbCrLf &
                                  "job parts to go = job parts requested - (job parts made - job parts rejected)" & vbCrLf &
                                  "job hours to go = ((job parts to go / cavities) * nominal cycle) / 3600" & vbCrLf &
                                  "job material to go = job parts to go * part weight" & vbCrLf &
                                  "job stop date = CURRENT.TIMESTAMP + ((job parts to go / cavities) * nominal cycle)" & vbCrLf &
                                  "if job required by date > 0 and job stop date > job required by date then JOB LATE = COLOR_CYAN else JOB LATE = ""FALSE""" & vbCrLf &
                                  "if job required by date > 0 then cushion in hours = (job stop date - job required by date) / 3600 else cushion in hours = 0" & vbCrLf &
                                  "OEE quality = (job parts made - job parts rejected) / job parts made" & vbCrLf &
                                  "OEE overall = job OEE availability * job OEE performance * OEE quality" & vbCrLf &
                                  "if CURRENT.EVENT=""TRUE"" then previous job parts rejected = job parts rejected" & vbCrLf

    ''' <summary>
    ''' Preset file text for Machine Group 1. A "[Preset ...]" header is followed by job-level
    ''' values whose keys match field names in strFields (description, status, the cycle limits,
    ''' downtime limit). Then comes one bracketed section per part variant giving part number,
    ''' cavities and part weight. Spacing around "=" varies between lines, as in "status=production"
    ''' and "minimum cycle =0.250", and is written exactly as shown.
    ''' </summary>
    Private strDoohickeysPreset As String = "[Preset Doohickeys]" & vbCrLf &
                                            "description = Doohickeys" & vbCrLf &
                                            "status=production" & vbCrLf &
                                            "minimum cycle =0.250" & vbCrLf &
                                            "nominal cycle = 1.000" & vbCrLf &
                                            "maximum cycle = 3.000" & vbCrLf &
                                            "downtime limit = 50.000" & vbCrLf & vbCrLf &
                                            "[Small]" & vbCrLf &
                                            "part number = D123456" & vbCrLf &
                                            "cavities = 1" & vbCrLf &
                                            "part weight = 0.100" & vbCrLf & vbCrLf &
                                            "[Medium]" & vbCrLf &
                                            "part number = D654321" & vbCrLf &
                                            "cavities = 1" & vbCrLf &
                                            "part weight = 0.200" & vbCrLf & vbCrLf &
                                            "[Large]" & vbCrLf &
                                            "part number = D987654" & vbCrLf &
                                            "cavities = 1" & vbCrLf &
                                            "part weight = 0.300" & vbCrLf &
                                            vbCrLf &
                                            "[Wow]" & vbCrLf &
                                            "part number = D456789" & vbCrLf &
                                            "cavities = 1" & vbCrLf &
                                            "part weight = 0.400" & vbCrLf

    ''' <summary>
    ''' Same layout as strDoohickeysPreset with three variants, each with 1 cavity and weight 0.100.
    ''' </summary>
    Private strGizmosPreset As String = "[Preset Gizmos]" & vbCrLf &
                            "description = Elegant Gizmos" & vbCrLf &
                            "status=production" & vbCrLf &
                            "minimum cycle =1.000" & vbCrLf &
                            "nominal cycle = 3.000" & vbCrLf &
                            "maximum cycle = 5.000" & vbCrLf &
                            "downtime limit = 50.000" & vbCrLf & vbCrLf &
                            "[Red]" & vbCrLf &
                            "part number = G123456" & vbCrLf &
                            "cavities = 1" & vbCrLf &
                            "part weight = 0.100" & vbCrLf & vbCrLf &
                            "[Green]" & vbCrLf &
                            "part number = G654321" & vbCrLf &
                            "cavities = 1" & vbCrLf &
                            "part weight = 0.100" & vbCrLf & vbCrLf &
                            "[Yellow]" & vbCrLf &
                            "part number = G987654" & vbCrLf &
                            "cavities = 1" & vbCrLf &
                            "part weight = 0.100" & vbCrLf

    ''' <summary>
    ''' Same preset layout. The "[plain]" variant has 2 cavities, where "[fancy]" has 1.
    ''' </summary>
    Private strWidgetsPreset As String = "[Preset Widgets]" & vbCrLf &
                                        "description = Transparent Widgets" & vbCrLf &
                                        "status=production" & vbCrLf &
                                        "minimum cycle =17.500" & vbCrLf &
                                        "nominal cycle = 20.000" & vbCrLf &
                                        "maximum cycle = 23.000" & vbCrLf &
                                        "downtime limit = 50.000" & vbCrLf & vbCrLf &
                                        "[fancy]" & vbCrLf &
                                        "part number = W123456" & vbCrLf &
                                        "cavities = 1" & vbCrLf &
                                        "part weight = 0.100" & vbCrLf & vbCrLf &
                                        "[plain]" & vbCrLf &
                                        "part number = W654321" & vbCrLf &
                                        "cavities = 2" & vbCrLf &
                                        "part weight = 0.200" & vbCrLf

    ''' <summary>
    ''' Preset written into Machine Group 2's Presets folder in state 8. Both variants have 4
    ''' cavities.
    ''' </summary>
    Private strThingamajigPreset As String = "[Preset Thingamajig]" & vbCrLf &
                                             "description = Thingamajig" & vbCrLf &
                                             "status=production" & vbCrLf &
                                             "minimum cycle =4.250" & vbCrLf &
                                             "nominal cycle = 5.000" & vbCrLf &
                                             "maximum cycle = 7.000" & vbCrLf &
                                             "downtime limit = 50.000" & vbCrLf & vbCrLf &
                                             "[convex]" & vbCrLf &
                                             "part number = T123456" & vbCrLf &
                                             "cavities = 4" & vbCrLf &
                                             "part weight = 0.500" & vbCrLf &
                                             vbCrLf &
                                             "[concave]" & vbCrLf &
                                             "part number = T654321" & vbCrLf &
                                             "cavities = 4" & vbCrLf &
                                             "part weight = 0.500" & vbCrLf

    ''' <summary>
    ''' Second Machine Group 2 preset, with a single variant of 3 cavities.
    ''' </summary>
    Private strWhatchamacallitPreset As String = "[Preset Whatchamacallit]" & vbCrLf &
                                             "description = Our Best Whatchamacallit" & vbCrLf &
                                             "status=production" & vbCrLf &
                                             "minimum cycle =5.000" & vbCrLf &
                                             "nominal cycle = 7.000" & vbCrLf &
                                             "maximum cycle = 9.000" & vbCrLf &
                                             "downtime limit = 50.000" & vbCrLf & vbCrLf &
                                             "[Best]" & vbCrLf &
                                             "part number = W000000" & vbCrLf &
                                             "cavities = 3" & vbCrLf &
                                             "part weight = 0.750" & vbCrLf

    ''' <summary>
    ''' Queued job text: the same values as strDoohickeysPreset plus a "parts requested" line in
    ''' every part section. Its header is "[Doohickeys]", while the other queued texts keep the
    ''' "[Preset ...]" header of their preset.
    ''' </summary>
    Private strDoohickeysQueued As String = "[Doohickeys]" & vbCrLf &
                                        "description = Doohickeys" & vbCrLf &
                                        "status=production" & vbCrLf &
                                        "minimum cycle =0.250" & vbCrLf &
                                        "nominal cycle = 1.000" & vbCrLf &
                                        "maximum cycle = 3.000" & vbCrLf &
                                        "downtime limit = 50.000" & vbCrLf & vbCrLf &
                                        "[Small]" & vbCrLf &
                                        "part number = D123456" & vbCrLf &
                                        "cavities = 1" & vbCrLf &
                                        "part weight = 0.100" & vbCrLf &
                                        "parts requested = 100000" & vbCrLf & vbCrLf &
                                        "[Medium]" & vbCrLf &
                                        "part number = D654321" & vbCrLf &
                                        "cavities = 1" & vbCrLf &
                                        "part weight = 0.200" & vbCrLf &
                                        "parts requested = 100000" & vbCrLf & vbCrLf &
                                        "[Large]" & vbCrLf &
                                        "part number = D987654" & vbCrLf &
                                        "cavities = 1" & vbCrLf &
                                        "part weight = 0.300" & vbCrLf &
                                        "parts requested = 100000" & vbCrLf &
                                        vbCrLf &
                                        "[Wow]" & vbCrLf &
                                        "part number = D456789" & vbCrLf &
                                        "cavities = 1" & vbCrLf &
                                        "part weight = 0.400" & vbCrLf &
                                        "parts requested = 100000" & vbCrLf

    ''' <summary>
    ''' Queued copy of strGizmosPreset with "parts requested = 5000" added to each variant. State 6
    ''' writes it into the timestamped Gizmos queue folder.
    ''' </summary>
    Private strGizmosQueued As String = "[Preset Gizmos]" & vbCrLf &
                                        "description = Elegant Gizmos" & vbCrLf &
                                        "status=production" & vbCrLf &
                                        "minimum cycle =1.000" & vbCrLf &
                                        "nominal cycle = 3.000" & vbCrLf &
                                        "maximum cycle = 5.000" & vbCrLf &
                                        "downtime limit = 50.000" & vbCrLf & vbCrLf &
                                        "[Red]" & vbCrLf &
                                        "part number = G123456" & vbCrLf &
                                        "cavities = 1" & vbCrLf &
                                        "part weight = 0.100" & vbCrLf &
                                        "parts requested = 5000" & vbCrLf & vbCrLf &
                                        "[Green]" & vbCrLf &
                                        "part number = G654321" & vbCrLf &
                                        "cavities = 1" & vbCrLf &
                                        "part weight = 0.100" & vbCrLf &
                                        "parts requested = 5000" & vbCrLf & vbCrLf &
                                        "[Yellow]" & vbCrLf &
                                        "part number = G987654" & vbCrLf &
                                        "cavities = 1" & vbCrLf &
                                        "part weight = 0.100" & vbCrLf &
                                        "parts requested = 5000" & vbCrLf

    ''' <summary>
    ''' Queued copy of strWidgetsPreset with "parts requested = 100" added to each variant.
    ''' </summary>
    Private strWidgetsQueued As String = "[Preset Widgets]" & vbCrLf &
                                            "description = Transparent Widgets" & vbCrLf &
                                            "status=production" & vbCrLf &
                                            "minimum cycle =17.500" & vbCrLf &
                                            "nominal cycle = 20.000" & vbCrLf &
                                            "maximum cycle = 23.000" & vbCrLf &
                                            "downtime limit = 50.000" & vbCrLf & vbCrLf &
                                            "[fancy]" & vbCrLf &
                                            "part number = W123456" & vbCrLf &
                                            "cavities = 1" & vbCrLf &
                                            "part weight = 0.100" & vbCrLf &
                                            "parts requested = 100" & vbCrLf & vbCrLf &
                                            "[plain]" & vbCrLf &
                                            "part number = W654321" & vbCrLf &
                                            "cavities = 2" & vbCrLf &
                                            "part weight = 0.200" & vbCrLf &
                                            "parts requested = 100" & vbCrLf

    ''' <summary>
    ''' Queued copy of strThingamajigPreset for Machine Group 2, with 30000 parts requested per
    ''' variant.
    ''' </summary>
    Private strThingamajigQueued As String = "[Preset Thingamajig]" & vbCrLf &
                                             "description = Thingamajig" & vbCrLf &
                                             "status=production" & vbCrLf &
                                             "minimum cycle =4.250" & vbCrLf &
                                             "nominal cycle = 5.000" & vbCrLf &
                                             "maximum cycle = 7.000" & vbCrLf &
                                             "downtime limit = 50.000" & vbCrLf & vbCrLf &
                                             "[convex]" & vbCrLf &
                                             "part number = T123456" & vbCrLf &
                                             "cavities = 4" & vbCrLf &
                                             "part weight = 0.500" & vbCrLf &
                                             "parts requested = 30000" & vbCrLf &
                                             vbCrLf &
                                             "[concave]" & vbCrLf &
                                             "part number = T654321" & vbCrLf &
                                             "cavities = 4" & vbCrLf &
                                             "part weight = 0.500" & vbCrLf &
                                             "parts requested = 30000" & vbCrLf

    ''' <summary>
    ''' Queued copy of strWhatchamacallitPreset for Machine Group 2, with 750000 parts requested.
    ''' </summary>
    Private strWhatchamacallitQueued As String = "[Preset Whatchamacallit]" & vbCrLf &
                                             "description = Our Best Whatchamacallit" & vbCrLf &
                                             "status=production" & vbCrLf &
                                             "minimum cycle =5.000" & vbCrLf &
                                             "nominal cycle = 7.000" & vbCrLf &
                                             "maximum cycle = 9.000" & vbCrLf &
                                             "downtime limit = 50.000" & vbCrLf & vbCrLf &
                                             "[Best]" & vbCrLf &
                                             "part number = W000000" & vbCrLf &
                                             "cavities = 3" & vbCrLf &
                                             "part weight = 0.750" & vbCrLf &
                                             "parts requested = 750000" & vbCrLf

    ''' <summary>
    ''' One Shared generator supplies every random cycle fraction. Each CreateTrackerDataFile call
    ''' draws the next values from the same sequence instead of seeding a new generator per line.
    ''' </summary>
    Private Shared randomizer As New Random

    ''' <summary>
    ''' State machine: each tick runs exactly one Case of intState and then adds 1, so work is
    ''' spread across ticks and the form can repaint Label1 and ProgressBar1 between steps. The
    ''' states run 0 through 13 in order. State 1 repeats itself until all data files exist, and
    ''' state 0 can jump ahead to 11. Three paths call End and terminate the whole application: the
    ''' file check in state 0, an already running instance, and the final launch in state 13.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Static, so the current step survives between ticks. The += 1 at the end of the handler
        ' moves it forward, and Cases change it only to repeat (state 1) or to skip ahead (state
        ' 0).
        Static intState As Integer = 0
        ' Static counter of data files created so far. It runs 1 to 48 during state 1 and also
        ' sets each file's whole-second cycle length.
        Static intLine As Integer = 0
        ' Filled in state 4 and read again in states 5 and 6. Keeping one value ensures the Gizmos
        ' queue folder name and the file paths written into it match exactly.
        Static strQueuedDirectoryTimestamp As String = ""
        Dim strListOfProcessWindowTitles As String = ""
        Dim dblDateFromSeconds As Double
        Dim dblDateToSeconds As Double
        Dim dirDemoTrackerDirectories() As String
        Dim strDirectory As String
        Dim strMachines() As String
        Dim strMachine As String
        Dim strEventFiles() As String
        Dim strEvent As String
        Dim strEventFiles2() As String
        Dim strEvent2 As String

        ' Stops further ticks while this step runs, including during the Delay calls. It is
        ' re-enabled only after intState has advanced, so one step never overlaps the next.
        Timer1.Enabled = False

        Select Case intState

            ' Runs once at start-up: checks prerequisites, clears old demo folders and creates the
            ' TrackerDemo folder skeleton.
            Case 0

                ' start only if the data file directory exists and do only once

                If FileCheck("Me") = False Then
                    ' Assigned with = rather than appended. End then stops the application
                    ' immediately, so no later state runs when FileCheck reports False.
                    Me.Label1.Text = "missing program files" & vbCrLf
                    Delay("me", 2)
                    End
                End If

                '' start tracker only if it isn't already running

                Call GetProcessWindowTitles("Me", strListOfProcessWindowTitles)
                ' All window titles are gathered into one string, so a title containing
                ' "TrackerDemo" anywhere ends this program before any file is touched.
                If strListOfProcessWindowTitles.Contains(TRACKERDEMO) Then
                    End
                End If

                ' delete previous tracker demo files

                dirDemoTrackerDirectories = Directory.GetDirectories(strCurrentDirectory)

                ' Only the top-level folders of strCurrentDirectory are checked here. If one
                ' matches, intState is set to 10 and Exit Select leaves both the loop and the
                ' Select. The += 1 below then makes the next tick run state 11, skipping deletion
                ' and every build step and going straight to launching. Timer1.Interval stays at
                ' its designer value on that path.
                For Each strDirectory In dirDemoTrackerDirectories
                    If strDirectory.Contains(TRACKERDEMO) _
                    Or strDirectory.Contains("Machine Group 1") _
                    Or strDirectory.Contains("Machine Group 2") Then
                        intState = 10
                        Exit Select
                    End If
                Next

                ' Uses = so the label starts fresh for the build log, and every later step appends
                ' to it.
                Me.Label1.Text = "deleting the existing demo files and directories" & vbCrLf

                ' Reached only when no top-level folder matched above. The delete routine itself
                ' searches the whole tree below strCurrentDirectory.
                Call DeleteExistingFilesAndFolders()

                ' The file name is joined to strCurrentDirectory without a separator, so
                ' strCurrentDirectory must already end with one. The same holds for every path in
                ' this handler.
                File.WriteAllText(strCurrentDirectory & "Demo.txt", "")

                ' Create the TrackerDemo directory

                Me.Label1.Text = Me.Label1.Text & "creating the TrackerDemo directory" & vbCrLf
                ' CreateDirectory on an existing path does nothing, so these calls are harmless if
                ' a folder survived the cleanup. The per-day data folders under TrackerDemo are
                ' created later by the class's own CreateDirectory.
                Directory.CreateDirectory(strCurrentDirectory & TRACKERDEMO)
                Directory.CreateDirectory(strCurrentDirectory & TRACKERDEMO & "\Cycles")
                Directory.CreateDirectory(strCurrentDirectory & TRACKERDEMO & "\States")

                ' A 1 ms interval makes the 48 repeats of state 1 follow each other almost
                ' immediately, with the progress bar shown only for that stretch. State 1 restores
                ' 1000 ms once the last file is written.
                ProgressBar1.Visible = True
                Timer1.Interval = 1

            Case 1

                ' create the tracker data files

                intLine += 1
                ' Percentage of the 48 files done. For example, intLine 12 gives CInt(0.25 * 100)
                ' = 25, and intLine 48 gives 100.
                ProgressBar1.Value = CInt((intLine / 48) * 100)

                ' Create the tracker data file

                Call ConvertDateToSeconds("", DateAdd(DateInterval.Day, -1, Now).Date, dblDateFromSeconds)
                Call ConvertDateToSeconds("", Now, dblDateToSeconds)

                ' The range passed in runs from midnight at the start of yesterday until now. Each
                ' line therefore gets records covering all of yesterday and today so far, split
                ' into one file per day.
                Call CreateTrackerDataFile(intLine, dblDateFromSeconds, dblDateToSeconds)

                ' The decrement cancels the += 1 at the end of the handler, so the next tick runs
                ' state 1 again. For example, at intLine 47 intState goes 1 → 0 → 1, and at
                ' intLine 48 it moves on to 2.
                If intLine < 48 Then
                    intState -= 1
                Else
                    ProgressBar1.Visible = False
                    Timer1.Interval = 1000
                End If

            Case 2

                ' create the tracker demo machine file names in the TrackerDemo directory 

                Me.Label1.Text = Me.Label1.Text & "creating the machine names" & vbCrLf
                ' CChar is needed because Option Strict forbids passing a String where Split
                ' expects a Char.
                strMachines = strMachineNames.Split(CChar(vbTab))
                For Each strMachine In strMachines
                    ' Skips the empty element produced by the trailing tab after the last name.
                    If strMachine <> "" Then
                        File.WriteAllText(strCurrentDirectory & TRACKERDEMO & "\" & strMachine, "")
                    End If
                Next

                Me.Label1.Text = Me.Label1.Text & "creating the translations directory" & vbCrLf
                ' The Translations folder is created empty, and nothing in this class writes into
                ' it.
                Directory.CreateDirectory(strCurrentDirectory & TRANSLATIONS)

                ' create the Machine Group 1 directory

                Me.Label1.Text = Me.Label1.Text & "creating the Machine Group 1 directory" & vbCrLf
                Directory.CreateDirectory(strCurrentDirectory & MACHINEGROUP1)

            Case 3

                ' create the machine group 1 events

                Me.Label1.Text = Me.Label1.Text & "creating the events" & vbCrLf
                ' Each event name becomes an empty file directly in the Machine Group 1 folder.
                ' MACHINEGROUP1 ends with a backslash, so no separator is added.
                strEventFiles = strEvents.Split(CChar(vbTab))
                For Each strEvent In strEventFiles
                    If strEvent <> "" Then
                        File.WriteAllText(strCurrentDirectory & MACHINEGROUP1 & strEvent, "")
                    End If
                Next

                ' create the demo Fields file

                Me.Label1.Text = Me.Label1.Text & "creating the Fields file" & vbCrLf
                ' WriteAllText overwrites any existing Fields.txt, so the file always holds
                ' exactly strFields.
                File.WriteAllText(strCurrentDirectory & MACHINEGROUP1 & "Fields.txt", strFields)

                Me.Label1.Text = Me.Label1.Text & "creating the presets directory" & vbCrLf
                ' Created here so state 4 can write the preset files into it on the next tick.
                Directory.CreateDirectory(strCurrentDirectory & MACHINEGROUP1 & PRESETS)

            Case 4

                ' create the demo preset files

                File.WriteAllText(strCurrentDirectory & MACHINEGROUP1 & PRESETS & "Doohickeys.txt", strDoohickeysPreset)

                ' Only three of the five presets go to Machine Group 1. Thingamajig and
                ' Whatchamacallit are written to Machine Group 2 in state 8.
                File.WriteAllText(strCurrentDirectory & MACHINEGROUP1 & PRESETS & "Gizmos.txt", strGizmosPreset)

                File.WriteAllText(strCurrentDirectory & MACHINEGROUP1 & PRESETS & "Widgets.txt", strWidgetsPreset)

                Me.Label1.Text = Me.Label1.Text & "creating the queued directory" & vbCrLf
                Directory.CreateDirectory(strCurrentDirectory & MACHINEGROUP1 & QUEUED)
                ' The timestamp is taken four hours before now and kept in the Static variable for
                ' states 5 and 6.
                Call ConvertDateToTimestamp("", DateAdd(DateInterval.Hour, -4, Now), strQueuedDirectoryTimestamp)

            Case 5

                ' The Gizmos folder name carries the timestamp in brackets, while the other two
                ' use empty brackets "[]". The trailing backslash on these paths is accepted by
                ' Directory.CreateDirectory.
                Me.Label1.Text = Me.Label1.Text & "creating the queued subdirectories" & vbCrLf
                Directory.CreateDirectory(strCurrentDirectory & MACHINEGROUP1 & QUEUED & "[" & strQueuedDirectoryTimestamp & "] Gizmos\")
                Directory.CreateDirectory(strCurrentDirectory & MACHINEGROUP1 & QUEUED & "[] Doohickeys\")
                Directory.CreateDirectory(strCurrentDirectory & MACHINEGROUP1 & QUEUED & "[] Widgets\")

            Case 6

                ' create the demo queued subdirectories and files

                File.WriteAllText(strCurrentDirectory & MACHINEGROUP1 & QUEUED & "[" & strQueuedDirectoryTimestamp & "] Gizmos\Gizmos.txt", strGizmosQueued)
                ' Each queue folder gets the job text plus an empty file named after a tracker
                ' line, so the line name is the only content. The names are written exactly as
                ' given.
                File.WriteAllText(strCurrentDirectory & MACHINEGROUP1 & QUEUED & "[" & strQueuedDirectoryTimestamp & "] Gizmos\TrackerDemo-03.txt", "")

                File.WriteAllText(strCurrentDirectory & MACHINEGROUP1 & QUEUED & "[] Doohickeys\Doohickeys.txt", strDoohickeysQueued)
                File.WriteAllText(strCurrentDirectory & MACHINEGROUP1 & QUEUED & "[] Doohickeys\TrackerDemo-01.txt", "")

                File.WriteAllText(strCurrentDirectory & MACHINEGROUP1 & QUEUED & "[] Widgets\Widgets.txt", strWidgetsQueued)
                File.WriteAllText(strCurrentDirectory & MACHINEGROUP1 & QUEUED & "[] Widgets\TrackerDemo-20.txt", "")

                ' create the Machine Group 2 directory

                Me.Label1.Text = Me.Label1.Text & "creating the Machine Group 2 directory" & vbCrLf
                ' Created one state before the Machine Group 2 events and Fields file are written
                ' into it.
                Directory.CreateDirectory(strCurrentDirectory & MACHINEGROUP2)

            Case 7

                ' create the machine group 2 events
                Me.Label1.Text = Me.Label1.Text & "creating the events" & vbCrLf
                ' Same trailing-tab split and empty-element skip as the Machine Group 1 events,
                ' using strEvents2.
                strEventFiles2 = strEvents2.Split(CChar(vbTab))
                For Each strEvent2 In strEventFiles2
                    If strEvent2 <> "" Then
                        File.WriteAllText(strCurrentDirectory & MACHINEGROUP2 & strEvent2, "")
                    End If
                Next

                ' create the demo Fields file

                Me.Label1.Text = Me.Label1.Text & "creating the Fields file" & vbCrLf
                ' Machine Group 2 gets the reduced field set from strFields2, not strFields.
                File.WriteAllText(strCurrentDirectory & MACHINEGROUP2 & "Fields.txt", strFields2)

                Me.Label1.Text = Me.Label1.Text & "creating the presets directory" & vbCrLf
                ' Needed before state 8 writes the Machine Group 2 presets.
                Directory.CreateDirectory(strCurrentDirectory & MACHINEGROUP2 & PRESETS)

            Case 8

                ' create the demo preset files

                File.WriteAllText(strCurrentDirectory & MACHINEGROUP2 & PRESETS & "Thingamajig.txt", strThingamajigPreset)

                File.WriteAllText(strCurrentDirectory & MACHINEGROUP2 & PRESETS & "Whatchamacallit.txt", strWhatchamacallitPreset)

                Me.Label1.Text = Me.Label1.Text & "creating the queued directory" & vbCrLf
                ' Needed before state 9 creates the two queue subfolders inside it.
                Directory.CreateDirectory(strCurrentDirectory & MACHINEGROUP2 & QUEUED)

            Case 9

                Me.Label1.Text = Me.Label1.Text & "creating the queued subdirectories" & vbCrLf
                ' These paths have no trailing backslash, so the writes in state 10 add "\" before
                ' the file names.
                Directory.CreateDirectory(strCurrentDirectory & MACHINEGROUP2 & QUEUED & "[] Thingamajig")
                Directory.CreateDirectory(strCurrentDirectory & MACHINEGROUP2 & QUEUED & "[] Whatchamacallit")

            Case 10

                ' create the demo queued subdirectories and files

                File.WriteAllText(strCurrentDirectory & MACHINEGROUP2 & QUEUED & "[] Thingamajig\Thingamajig.txt", strThingamajigQueued)
                ' As in Machine Group 1, an empty file named after a tracker line sits beside each
                ' queued job file.
                File.WriteAllText(strCurrentDirectory & MACHINEGROUP2 & QUEUED & "[] Thingamajig\TrackerDemo-05.txt", "")

                File.WriteAllText(strCurrentDirectory & MACHINEGROUP2 & QUEUED & "[] Whatchamacallit\Whatchamacallit.txt", strWhatchamacallitQueued)
                File.WriteAllText(strCurrentDirectory & MACHINEGROUP2 & QUEUED & "[] Whatchamacallit\TrackerDemo-07.txt", "")

            Case 11

                ' start the Tracker Monitor program

                Me.Label1.Text = Me.Label1.Text & "Starting Tracker Monitor program" & vbCrLf
                ' Each program is launched in its own tick, followed by a Delay call, so the next
                ' program is started only on a later tick.
                Call Shell(strCurrentDirectory & "Tracker Monitor.exe", AppWinStyle.NormalFocus)
                Call Delay("me", 10)

            Case 12

                ' start the Tracker Processor program

                Me.Label1.Text = Me.Label1.Text & "Starting Tracker Processor program" & vbCrLf
                ' Same launch pattern as state 11, with a longer Delay argument.
                Call Shell(strCurrentDirectory & "Tracker Processor.exe", AppWinStyle.NormalFocus)
                Call Delay("me", 15)

            Case 13

                ' start the Tracker Express program

                Me.Label1.Text = Me.Label1.Text & "Starting Tracker Express program" & vbCrLf
                ' Last step: after the third launch and its Delay, End terminates this program, so
                ' the += 1 and timer re-enable below are never reached here.
                Call Shell(strCurrentDirectory & "Tracker Express.exe", AppWinStyle.NormalFocus)
                Call Delay("me", 5)
                End

        End Select

        ' Moves to the next state for the following tick. States 0 and 1 rely on this addition
        ' when they set or decrement intState.
        intState += 1
        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Finds every folder below strCurrentDirectory and removes those whose full path contains
    ''' TRACKERDEMO, "Machine Group 1" or "Machine Group 2", emptying each first. The folder list is
    ''' built so that every folder appears before its parent. Deleting in list order therefore
    ''' always reaches children before the folder that holds them.
    ''' </summary>
    Private Sub DeleteExistingFilesAndFolders()

        Dim blnMoreDirectories As Boolean
        Dim dirDemoTrackerDirectories() As String
        Dim dirDirectories() As String
        Dim strDirectory As String
        Dim strDirectories As String = ""
        Dim strParentDirectory As String

        ' The list is a tab-separated string in which each path is followed by a tab. That lets
        ' Contains(path & vbTab) test for a whole entry, and the split lists end with an empty
        ' element.
        strDirectories = strCurrentDirectory & vbTab

        ' get the list of directories

        Do
            ' Each pass rescans every folder found so far and adds any subfolder not yet listed.
            ' Passes repeat until one adds nothing. For example, root → A → B takes three passes:
            ' the first adds A, the second adds B, and the third finds nothing new.
            blnMoreDirectories = False
            dirDemoTrackerDirectories = strDirectories.Split(CChar(vbTab))
            For Each strParentDirectory In dirDemoTrackerDirectories
                If strParentDirectory <> "" Then
                    dirDirectories = Directory.GetDirectories(strParentDirectory)
                    For Each strDirectory In dirDirectories
                        If strDirectory <> "" Then
                            If Not strDirectories.Contains(strDirectory & vbTab) Then
                                ' New folders are put at the front. In the example the list
                                ' becomes "B, A, root", so any folder discovered later, which
                                ' includes every descendant, comes before its ancestors.
                                strDirectories = strDirectory & vbTab & strDirectories
                                blnMoreDirectories = True
                            End If
                        End If
                    Next
                End If
            Next
        Loop Until blnMoreDirectories = False

        ' delete the tracker demo files in the pre-select directories

        dirDemoTrackerDirectories = strDirectories.Split(CChar(vbTab))
        ' Walks the list in stored order, so the deepest folders are removed before their parents.
        For Each strDirectory In dirDemoTrackerDirectories
            If strDirectory <> "" Then
                ' The match is tested against the whole path, so every subfolder of a matching
                ' folder also matches and is removed first.
                If strDirectory.Contains(TRACKERDEMO) _
                        Or strDirectory.Contains("Machine Group 1") _
                        Or strDirectory.Contains("Machine Group 2") Then
                    ' Directory.Delete with only a path removes an empty folder only, so the
                    ' folder's files are cleared with DeleteAllFiles before the call.
                    Call DeleteAllFiles("Me", strDirectory)
                    Directory.Delete(strDirectory)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes one line's tab-separated cycle records from dblFromSeconds up to dblToSeconds,
    ''' appending to one file per calendar day under the TrackerDemo tree. It first builds about an
    ''' hour of random cycle durations, then replays that list back to back until the clock passes
    ''' dblToSeconds. dblFromSeconds is declared ByRef but only read.
    ''' </summary>
    Private Sub CreateTrackerDataFile(ByVal intLine As Integer, ByRef dblFromSeconds As Double, ByVal dblToSeconds As Double)

        ' Written at the top of each day's file. The column order here matches the record line
        ' assembled below.
        Const HEADER_STRING As String = "rec#" & vbTab & "local time" & vbTab & " UTC timestamp" & vbTab & "duration (secs)" & vbTab & "DST" & vbCrLf

        Dim dblDuration As Double
        Dim dblCycleSeconds As Double
        Dim dblCycles As Double
        Dim dteDate As Date
        Dim dteLastDate As Date

        Dim strDurations As String = ""
        Dim strDataFileContents As String = ""
        Dim strCycles() As String
        Dim strCycle As String
        Dim strDataFileName As String = ""
        Dim intCount As Integer = 0
        Dim strFilePath As String = ""

        ' create a string of 1 hour's worth of random cycle times, duration secs

        Do

            ' Next(0, 1000) returns 0 through 999, so after dividing by 1000 the fraction runs
            ' from 0.000 to 0.999.
            dblDuration = randomizer.Next(0, 1000)
            dblDuration = dblDuration / 1000

            dblCycleSeconds = intLine + dblDuration
            dblCycles += dblCycleSeconds

            ' Durations are stored as "0.000" text and parsed back with CDbl later. The clock
            ' therefore advances by exactly the value written in each record, since both use the
            ' current culture.
            strDurations &= Format(dblCycleSeconds, "0.000") & vbTab

        Loop Until dblCycles >= 3600

        ' parse the durations, converting them to MM/dd HH:mm:ss date times

        strCycles = strDurations.Split(CChar(vbTab))

        ' dblDuration is reused here as the running clock in seconds, starting at dblFromSeconds.
        dblDuration = dblFromSeconds
        ' Seeds dteLastDate with the start date so the first record is not mistaken for a day
        ' change.
        Call ConvertSecondsToDate("", dblDuration, dteLastDate)
        ' Each pass replays the whole duration list from the start. A pass lasts the list's total,
        ' which is at least 3600 s rather than exactly 3600, so the pattern repeats at that period
        ' until the clock reaches dblToSeconds.
        Do

            For Each strCycle In strCycles

                If strCycle <> "" Then

                    ' Each record's time is the end of its cycle. A cycle that would pass
                    ' dblToSeconds is not written, and because dblDuration already exceeds the
                    ' limit, the outer loop also ends after this pass.
                    dblDuration += CDbl(strCycle)

                    ' stop adding cycles once the time is > dblToSeconds

                    If dblDuration > dblToSeconds Then Exit For

                    Call ConvertSecondsToDate("", dblDuration, dteDate)

                    ' When a record falls on a new calendar day, the pending buffer is appended to
                    ' the previous day's file first. Path, name, buffer and counter are then
                    ' cleared, so the new day's folder and file name are set at the end of this
                    ' pass from a date on the new day.
                    If dteDate.Date <> dteLastDate.Date Then
                        ' save the current line buffer to the file
                        File.AppendAllText(strFilePath & "\" & strDataFileName, strDataFileContents)
                        ' initialize the next file
                        strFilePath = ""
                        strDataFileName = ""
                        strDataFileContents = ""
                        intCount = 0
                    End If

                    ' The header is written only when intCount is 0, that is at the very start and
                    ' after a day change. Because intCount is not reset by the per-pass flush,
                    ' later passes append records to the same file without another header, and
                    ' numbering continues.
                    If intCount = 0 Then
                        strDataFileContents = HEADER_STRING
                    End If
                    intCount += 1

                    ' A record looks like "#12<TAB>HH:mm:ss<TAB> yyyy/MM/dd
                    ' HH:mm:ss.fff<TAB>5.417<TAB>False". The UTC column starts with a space to
                    ' match the " UTC timestamp" header, and the Boolean DST flag is written as
                    ' True or False.
                    strDataFileContents &= "#" & intCount & vbTab _
                                           & Format(dteDate, "HH:mm:ss") & vbTab _
                                           & Format(dteDate.ToUniversalTime, " yyyy/MM/dd HH:mm:ss.fff") & vbTab _
                                           & strCycle & vbTab _
                                           & dteDate.IsDaylightSavingTime & vbCrLf

                    ' Remembered so the next record can be compared against it for a day change.
                    dteLastDate = dteDate

                End If

            Next

            ' Path and file name are fixed from the pass's last record date only when unset,
            ' meaning at the start or after a day change. CreateDirectory makes sure the folders
            ' exist before the append below.
            If strFilePath = "" Then
                strFilePath = DirectoryName(dteDate)
                Call CreateDirectory(dteDate)
            End If
            If strDataFileName = "" Then
                strDataFileName = DataFileName(intLine, dteDate)
            End If

            ' AppendAllText creates the file if it is missing and otherwise adds to it. The buffer
            ' is then emptied, so each record is written exactly once.
            File.AppendAllText(strFilePath & "\" & strDataFileName, strDataFileContents)
            strDataFileContents = ""

        Loop Until dblDuration >= dblToSeconds

    End Sub

    ''' <summary>
    ''' Gives the per-day data folder as the process's current directory followed by
    ''' TrackerDemo\&lt;yyyy&gt;\&lt;yyyyMM&gt;\&lt;yyyyMMdd&gt; for the given date. It uses
    ''' Directory.GetCurrentDirectory rather than strCurrentDirectory. It returns an empty string
    ''' when building the path throws.
    ''' </summary>
    Private Function DirectoryName(ByVal dteDate As Date) As String

        Try

            ' Set before the real assignment so that a failure still leaves an empty result.
            DirectoryName = ""

            DirectoryName = Directory.GetCurrentDirectory() & "\" & TRACKERDEMO & "\" & dteDate.Year.ToString() & "\" & Format(dteDate.Date, "yyyyMM") & "\" & Format(dteDate.Date, "yyyyMMdd")

        Catch exError As Exception

            ' Prepends "frmMain.DirectoryName:", a tab, the exception message and a tab to
            ' whatever strError already holds, so the newest entry comes first. The other helpers
            ' log the same way.
            strError = "frmMain.DirectoryName:" & vbTab _
                       & exError.Message & vbTab _
                       & strError

            DirectoryName = ""

        End Try

    End Function

    Private Function DataFileName(ByVal intLine As Integer, ByVal dteDate As Date) As String

        Try

            DataFileName = ""

            DataFileName = DATAFILE_PREFIX & "TrackerDemo-" & Format(intLine, "00 ") & Format(dteDate.Date, "yyyyMMdd") & ".txt"

        Catch exError As Exception

            strError = "frmMain.DataFileName:" & vbTab _
                       & exError.Message & vbTab _
                       & strError

            ' An empty name tells nothing to the caller directly. The failure is visible only
            ' through strError.
            DataFileName = ""

        End Try

    End Function

    ''' <summary>
    ''' This class member shares its name with Directory.CreateDirectory. Unqualified calls in this
    ''' class, such as the one in CreateTrackerDataFile, reach this method, while the qualified
    ''' calls inside it reach the library.
    ''' </summary>
    Private Function CreateDirectory(ByVal dteDate As Date) As Boolean

        Dim strDirectory As String

        Try

            CreateDirectory = False

            ' Reuses DirectoryName so the folder created here is the same one
            ' CreateTrackerDataFile writes into. An empty result skips all work and returns False.
            strDirectory = DirectoryName(dteDate)

            If strDirectory <> "" Then

                ' When the full path is missing, each level (TrackerDemo, year, yyyyMM, yyyyMMdd)
                ' is checked and created in turn, built from the same parts DirectoryName uses.
                If Not Directory.Exists(strDirectory) Then

                    strDirectory = Directory.GetCurrentDirectory() & "\" & TRACKERDEMO
                    If Not Directory.Exists(strDirectory) Then
                        Directory.CreateDirectory(strDirectory)
                    End If

                    strDirectory &= "\" & dteDate.Year.ToString()
                    If Not Directory.Exists(strDirectory) Then
                        Directory.CreateDirectory(strDirectory)
                    End If

                    strDirectory &= "\" & Format(dteDate.Date, "yyyyMM")
                    If Not Directory.Exists(strDirectory) Then
                        Directory.CreateDirectory(strDirectory)
                    End If

                    strDirectory &= "\" & Format(dteDate.Date, "yyyyMMdd")
                    If Not Directory.Exists(strDirectory) Then
                        Directory.CreateDirectory(strDirectory)
                    End If

                End If

                ' True is returned whether the folders were just created or already existed.
                ' CreateTrackerDataFile does not read the result.
                CreateDirectory = True

            End If

        Catch exError As Exception

            ' Same newest-first error logging as DirectoryName, after which the method returns
            ' False.
            strError = "frmMain.CreateDirectory:" & vbTab _
                       & exError.Message & vbTab _
                       & strError

            CreateDirectory = False

        End Try

    End Function

End Class
