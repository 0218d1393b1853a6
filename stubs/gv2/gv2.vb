' gv2.exe stand-in. The host product's graph viewer (installed as <install>\Cmd\dataViewer\gv2.exe)
' cannot be had here, so this plain program stands in for it where clsGV2Runner.Run starts it:
'   gv2 -g -c -i ICON [-p PREF] -s GRAPHIFO -l LOCKFILE -t TITLE DATAFILE... -n VAR...
' It writes its own process id into LOCKFILE (the plug-in waits for it there), then shows a small
' window listing what it was given until the user closes it. With no display it exits after
' 5 seconds instead (GV2_STUB_SECONDS overrides the 5). It draws no graph, and it never writes
' GRAPHIFO: the plug-in re-reads that file when this process exits. "\" in paths is read as "/"
' when not on Windows.
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

Module Gv2Main
    Function Main(args As String()) As Integer
        Dim opts As New Dictionary(Of String, String)
        Dim files As New List(Of String), vars As New List(Of String)
        Dim inVars As Boolean = False
        Dim i As Integer = 0
        While i < args.Length
            Dim a As String = args(i)
            If (a = "-i" OrElse a = "-p" OrElse a = "-s" OrElse a = "-l" OrElse a = "-t") AndAlso i + 1 < args.Length Then
                i += 1
                opts(a) = If(a = "-t", args(i), FixPath(args(i)))
            ElseIf a = "-n" Then
                inVars = True
            ElseIf a = "-g" OrElse a = "-c" Then
                ' viewer modes: nothing to do in the stand-in
            ElseIf inVars Then
                vars.Add(a)
            Else
                files.Add(FixPath(a))
            End If
            i += 1
        End While

        Dim lockFile As String = Nothing
        If Not opts.TryGetValue("-l", lockFile) Then
            Console.Error.WriteLine("gv2 (stand-in): -l LOCKFILE is required")
            Return 2
        End If
        WritePid(lockFile)

        Dim lines As New List(Of String) From {
            "gv2 stand-in: no graph is drawn.",
            "title: " & Opt(opts, "-t"),
            "graph ifo (-s, left as is): " & Opt(opts, "-s") & If(File.Exists(Opt(opts, "-s")), "", " (missing)"),
            "pref (-p): " & Opt(opts, "-p"),
            "variables (-n): " & String.Join(", ", vars)}
        For Each f As String In files
            lines.Add("data: " & f & If(File.Exists(f), "", " (missing)"))
        Next

        If Not HasDisplay() Then
            Console.WriteLine(String.Join(Environment.NewLine, lines))
            Dim secs As Integer
            If Not Integer.TryParse(Environment.GetEnvironmentVariable("GV2_STUB_SECONDS"), secs) Then secs = 5
            Threading.Thread.Sleep(Math.Max(0, secs) * 1000)
            Return 0
        End If

        Application.EnableVisualStyles()
        Dim form As New Form() With {.Text = "gv2 (stand-in) - " & Opt(opts, "-t"), .Size = New Size(560, 300), .StartPosition = FormStartPosition.CenterScreen}
        Try
            form.Icon = New Icon(Opt(opts, "-i"))
        Catch ex As Exception
            ' no usable icon file: keep the default
        End Try
        Dim box As New TextBox() With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill, .Text = String.Join(Environment.NewLine, lines)}
        Dim close As New Button() With {.Text = "閉じる (Close)", .Dock = DockStyle.Bottom, .Height = 32}
        AddHandler close.Click, Sub(s, e) form.Close()
        form.Controls.Add(box)
        form.Controls.Add(close)
        form.AcceptButton = close
        form.ActiveControl = close
        Application.Run(form)
        Return 0
    End Function

    Function FixPath(p As String) As String
        If Path.DirectorySeparatorChar = "\"c Then Return p
        Return p.Replace("\"c, "/"c)
    End Function

    Function Opt(opts As Dictionary(Of String, String), name As String) As String
        Dim v As String = Nothing
        Return If(opts.TryGetValue(name, v), v, "")
    End Function

    Function HasDisplay() As Boolean
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Return Environment.UserInteractive
        Return Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY"))
    End Function

    ' The plug-in polls the lock file while we write, so retry briefly on a sharing violation.
    Sub WritePid(lockFile As String)
        For attempt As Integer = 1 To 50
            Try
                File.WriteAllText(lockFile, Process.GetCurrentProcess().Id.ToString() & Environment.NewLine)
                Return
            Catch ex As IOException When attempt < 50
                Threading.Thread.Sleep(20)
            End Try
        Next
    End Sub
End Module
