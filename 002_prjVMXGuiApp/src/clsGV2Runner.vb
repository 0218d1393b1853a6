' Starts the gv2.exe data viewer for one node of the shared Nodes collection and hooks a handler
' to the viewer process's exit. Build assembles the command from the node's graph info file,
' result files and child variable names. It also creates a temp lock file that the viewer receives
' after -l. Run launches the viewer and polls that file for the viewer's process id. Runnable
' always rebuilds, while Run reuses a command that is already built, and CleanUp deletes the lock
' file.
Imports prjVMXGuiApp.modUtilForForm
Public Class clsGV2Runner
	Private mNodeNo As Integer
	Private mCmd As ArrayList
	Private mLockFilePath As String
	Public Ifo As GraphIfoParser

	Public Sub New(ByVal nodeNo As Integer)
		mNodeNo = nodeNo
		mLockFilePath = Nothing
	End Sub
	' pathらしき文字列を補完する。ファイルエントリには行かない。実在するとは限らない
	Private Function validResultFile(ByVal path As String) As String
		' Nothing from fazzyMatchFile and a zero-length file both yield Nothing, which makes Build
		' reject the whole node.
		path = fazzyMatchFile(path)
		If path Is Nothing Then
			Return Nothing
		Else
			Dim fi As New System.IO.FileInfo(path)
			If fi.Length = 0 Then
				Return Nothing
			Else
				Return path
			End If
		End If
	End Function

	Private Function readLockFile(ByVal lockfilepath As String, Optional ByVal expire As Integer = 1000, Optional ByVal resolution As Integer = 10) As String
		Dim c As Integer = 0
		Dim data As String = ""
		Do While (1 = 1)
			' The sleep comes before every read, so with the defaults of 10 ms and 1000 the wait
			' is about 1001 × 10 ms, roughly 10 seconds, before giving up.
			System.Threading.Thread.Sleep(resolution)
			c += 1
			' The file is reopened on each pass; only a non-blank first line ends the wait, and
			' that line is returned trimmed.
			Using reader As New System.IO.StreamReader(lockfilepath, System.Text.Encoding.Default)
				data = reader.ReadLine()
				If Not data Is Nothing Then
					data = data.Trim()
					If data.Length > 0 Then
						Exit Do
					End If
				End If
			End Using
			If c > expire Then
				Microsoft.VisualBasic.MsgBox("時間内にgv2.exeが起動しませんでした。")
				Return Nothing
			End If
		Loop
		Return data
	End Function

	Private Function Build() As Boolean
		If Nodes Is Nothing Then Return False
		Dim nd As clsVdmNodeIfo = Nodes.GetNodeByKey(Me.mNodeNo)
		If nd Is Nothing Then Return False


		Dim rvas As ArrayList = nd.ResultVarFiles

		' グラフ情報ファイルの解析
		Dim ifoPath As String = nd.GraphIfoPath
		Me.Ifo = New GraphIfoParser(ifoPath, nd.ChildVars)
		Ifo.Load()


		Dim cmd As ArrayList = New ArrayList

		Dim vapRootDir As String = GetVAPRootDir()
		Dim prefPath As String = GetDataGraphViewPrefPath()

		Dim exePath As String = My.Computer.FileSystem.CombinePath(vapRootDir, "Cmd")
		exePath = My.Computer.FileSystem.CombinePath(exePath, "dataViewer")
		exePath = My.Computer.FileSystem.CombinePath(exePath, "gv2.exe")
		cmd.Add(exePath)


		cmd.Add("-g")
		cmd.Add("-c")
		cmd.Add("-i")
		cmd.Add(vapRootDir + "\Icon\display_data_viewer.ico")

		If Not prefPath Is Nothing Then
			cmd.Add("-p")
			cmd.Add(prefPath)
		End If
		If Not Ifo Is Nothing Then
			cmd.Add("-s")
			cmd.Add(ifoPath)
		End If
		cmd.Add("-l")
		' Each Build creates a new empty temp file for the viewer to fill, after deleting the one an
		' earlier Build made.
		CleanUp()
		mLockFilePath = System.IO.Path.GetTempFileName()

		cmd.Add(mLockFilePath)
		cmd.Add("-t")
		cmd.Add(nd.Name)
		' One unusable result file aborts Build with mCmd left Nothing, so Runnable and Run report
		' failure.
		For Each rv As String In rvas
			rv = Me.validResultFile(rv)
			If Not rv Is Nothing Then
				cmd.Add(rv)
			Else
				Return False
			End If
		Next
		cmd.Add("-n")
		For Each cv As String In nd.ChildVars
			' The name "model" is left out of the variable names passed after -n.
			If cv <> "model" Then
				cmd.Add(cv)
			End If
		Next

		Me.mCmd = cmd
		Return True
	End Function

	Public Sub CleanUp()
		If Not Me.mLockFilePath Is Nothing AndAlso My.Computer.FileSystem.FileExists(Me.mLockFilePath) Then
			My.Computer.FileSystem.DeleteFile(Me.mLockFilePath)
		End If
	End Sub

	Public Function Runnable() As Boolean
		mCmd = Nothing
		' This rebuilds on every call, which replaces mLockFilePath and deletes the earlier file.
		Build()
		If mCmd Is Nothing Then
			Runnable = False
		Else
			Runnable = True
		End If

		Return Runnable
	End Function

	Public Function Run(ByVal proc As System.EventHandler, ByVal syncObj As Object) As Boolean
		Run = False

		If mCmd Is Nothing AndAlso Not Build() Then
			Exit Function
		End If
		Dim arg As String
		Dim buf As String = ""

		' Index 0 is the executable path and is always wrapped in quotes. Arguments containing spaces
		' are wrapped in quotes.
		For i As Integer = 1 To mCmd.Count - 1
			arg = mCmd(i)
			If i > 1 Then
				buf = buf + " "
			End If

			If arg.IndexOf(" ") > -1 Then
				buf = buf + """" + arg + """"
			Else
				buf = buf + arg
			End If
		Next
		modUtilForForm.Log("Launch:" + mCmd(0) + " " + buf)
		Shell("""" + mCmd(0) + """ " + buf, AppWinStyle.NormalFocus)
		' The first line of the lock file is taken as the viewer's process id.
		Dim processIdText As String = Me.readLockFile(mLockFilePath)
		If Not processIdText Is Nothing Then
			Dim p As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessById(CInt(processIdText))
			' EnableRaisingEvents is needed for Exited to fire; SynchronizingObject routes the
			' handler through syncObj instead of a pool thread.
			p.EnableRaisingEvents = True
			AddHandler p.Exited, proc
			p.SynchronizingObject = syncObj
			Run = True
		Else
			Run = False
		End If
	End Function
End Class
