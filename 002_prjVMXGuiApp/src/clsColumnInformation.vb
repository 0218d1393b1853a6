' Loads the names and integer type codes of one data table's columns into the ColNames and
' ColTypes lists. The internal variant asks the shared VMSObj for a CSV path and reads name,type
' rows from that file. The external variant runs VMXGUIConfig.exe with getcolinfo against one of a
' node's .vdt files and reads the CSV that the tool writes to a temp file. In both variants, load
' returns at once after a successful read. A failed read leaves the object unready, so a later
' load call tries again.
Imports prjVMXGuiApp.modUtilForForm
Public MustInherit Class clsColumnInformation
	''' <summary>
	''' load fills this list in step with ColTypes, so index i of each list describes the same
	''' column.
	''' </summary>
	Public ColNames As ArrayList
	Public ColTypes As ArrayList

	Public MustOverride Sub load()
End Class

Public Class clsInternalProjectColumnInformation
	Inherits prjVMXGuiApp.clsColumnInformation
	''' <summary>
	''' This object is shared by all instances and called late-bound, so getDataColInfomation is
	''' only looked up at run time.
	''' </summary>
	Public Shared VMSObj As Object
	Dim mNodeNo As Integer
	Dim mTableName As String
	Private IsReady As Boolean

	Public FromExternalProject As Boolean

	Sub New(ByVal nodeNo As Integer, ByVal tableName As String)
		MyBase.New()
		mNodeNo = nodeNo
		mTableName = tableName
		IsReady = False
		ColNames = New ArrayList()
		ColTypes = New ArrayList()
		FromExternalProject = False
	End Sub
	Public Overloads Overrides Sub load()
		If IsReady Then Exit Sub
		Dim csvFilePath As String = Nothing

		Try
			' If this call throws, csvFilePath stays Nothing and IsReady stays False, so the next
			' load retries.
			csvFilePath = VMSObj.getDataColInfomation(mNodeNo, mTableName)
		Catch ex As System.Exception
			MsgBox("getDataColInformation:" + ex.Message)
			Log("getDataColInformation:" + ex.ToString)

		End Try


		If csvFilePath Is Nothing Then
			IsReady = False
		ElseIf My.Computer.FileSystem.FileExists(csvFilePath) Then


			' Each row is a name and a type code; a malformed row is reported and skipped, and
			' reading goes on.
			Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(csvFilePath, System.Text.Encoding.Default)
				' ,区切り
				parser.SetDelimiters(",")

				Dim fields As String()
				' 形式


				While (Not parser.EndOfData())
					Try
						fields = parser.ReadFields()
						Me.ColNames.Add(fields(0))
						Me.ColTypes.Add(CInt(fields(1)))
					Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
						MsgBox(ex.Message)
						Log(ex.ToString)
					End Try
				End While

			End Using
			IsReady = True
		End If
	End Sub
End Class


Public Class clsExternalProjectColumnInformation
	Inherits prjVMXGuiApp.clsColumnInformation
	Private IsReady As Boolean
	Private mRootDir As String
	Private mNode As clsVdmNodeIfo
	Private mTableName As String
	Private mDataFilePath As String

	Sub New(ByVal rootDir As String, ByVal node As clsVdmNodeIfo, ByVal tableName As String, ByVal dataFile As String)
		IsReady = False
		' A non-Nothing table name takes priority and the data file is ignored; the data file is
		' used only when tableName is Nothing.
		If Not tableName Is Nothing Then
			mTableName = tableName
			mDataFilePath = Nothing
		Else
			mDataFilePath = dataFile
			mTableName = Nothing
		End If
		mNode = node
		mRootDir = rootDir
		ColNames = New ArrayList()
		ColTypes = New ArrayList()
	End Sub
	Public Overrides Sub load()
		If IsReady Then
			Exit Sub
		End If

		Dim cli As String = GetVAPRootDir() + "\VMXGUIConfig.exe"

		Dim varFilePath As String = Nothing
		If mDataFilePath Is Nothing Then
			' The last entry that ends with the table name plus .vdt wins; for table "out", both
			' ...\out.vdt and ...\layout.vdt match.
			For Each rf As String In mNode.ResultVarFiles
				If rf.EndsWith(mTableName + ".vdt") Then
					varFilePath = rf
				End If
			Next

			If (varFilePath Is Nothing) AndAlso mTableName = "model" Then
				' モデルパラメータの処理
			End If
		Else
			varFilePath = mDataFilePath
		End If

		' Without the tool or a matched file, IsReady stays False and both lists stay empty.
		If My.Computer.FileSystem.FileExists(cli) AndAlso (Not varFilePath Is Nothing) Then

			Dim tmpOutputPath As String = System.IO.Path.GetTempFileName()

			Dim args As ArrayList = New ArrayList
			Dim argStr As String = Nothing
			args.Add("--pythonpath=" + getPythonLoadPath)
			args.Add("--logfile=" + getGUIConfigLogPath)
			args.Add("getcolinfo")
			args.Add("-d")
			args.Add(mRootDir)
			args.Add("-i")
			args.Add(varFilePath)
			args.Add("-o")
			args.Add(tmpOutputPath)
			argStr = buildArgs(args)
			Log("Launch:" + cli + " " + argStr)
			Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(cli, argStr)
			' This waits at most 100 seconds, stops a tool that is still running, then reads whatever
			' output exists.
			If Not p.WaitForExit(100000) Then p.Kill()
			p.Dispose()

			If My.Computer.FileSystem.FileExists(tmpOutputPath) Then
				Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(tmpOutputPath, System.Text.Encoding.Default)


					parser.SetDelimiters(",")

					' 形式
					Dim fields As String()
					' The first row is read and dropped as a header; data rows carry data name,
					' display name and type code.
					fields = parser.ReadFields()

					While (Not parser.EndOfData())
						Try
							fields = parser.ReadFields()
							Dim dataName As String = fields(0)
							Dim dispName As String = fields(1)
							Dim typeVal As String = fields(2)

							ColNames.Add(dataName)

							ColTypes.Add(CInt(typeVal))
						Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
							MsgBox(ex.Message)
							Log(ex.ToString)
						End Try
					End While

				End Using


				' The temp output is deleted after parsing, and IsReady is set only on this path.
				My.Computer.FileSystem.DeleteFile(tmpOutputPath)
				IsReady = True
			End If
		End If

	End Sub

End Class
