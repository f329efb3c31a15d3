' Stand-in for Tracker Monitor, Tracker Processor and Tracker Express, the companion programs that
' DemoSetup checks for and starts. They are programs of their own that can't be had here; this is
' not them. Built under each of the three names, it shows a window titled with the name it was
' started under, adds that name as one line to stand-ins.log in its current folder, and closes by
' itself after three seconds.
Module StandIn

    Sub Main()
        Dim strName As String = System.IO.Path.GetFileNameWithoutExtension(System.Reflection.Assembly.GetEntryAssembly().Location)
        Dim frmWindow As New System.Windows.Forms.Form With {.Text = strName}
        Dim tmrClose As New System.Windows.Forms.Timer With {.Interval = 3000, .Enabled = True}

        System.IO.File.AppendAllText("stand-ins.log", strName & vbCrLf)
        AddHandler tmrClose.Tick, Sub() frmWindow.Close()
        System.Windows.Forms.Application.Run(frmWindow)
    End Sub

End Module
