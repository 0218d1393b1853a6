' Builds the graph of processing nodes for a project directory from three text files, all read in
' the constructor. iconNameListFile.txt creates top-level nodes and their inner nodes.
' sysProcCallSpec.txt gives each node its variable names: plain names go to ParentVars and
' ?-prefixed names go to ChildVars. ListOfIconLinkInfo.txt links nodes through named tables in
' both directions. makeOrder then scores nodes by the descendants they reach, and
' clsVdmNodeIterator walks a node's ancestors breadth-first.
Imports prjVMXGuiApp.modUtilForForm
Imports System.Text.RegularExpressions
Public Class clsVdmNodeIfoCollection
	Private mRootDir As String
	Private mIconListPath As String
	Private mLinkInfoPath As String
	Private mSysProcCallSpecPath As String
	''' <summary>
	''' Holds top-level nodes by integer key; inner nodes live inside their outer node and not in
	''' this table.
	''' </summary>
	Private mNodes As Hashtable
	''' <summary>
	''' Keeps top-level keys in file order, because the Hashtable keeps no order.
	''' </summary>
	Private mKeys As ArrayList
	Private mTablePat As Regex
	Private mResultPat As Regex

	''' <summary>
	''' Set when the icon list file is missing; the constructor does not throw in that case.
	''' </summary>
	Public errorMessage As String

	Public Sub New(ByVal rootDir As String)
		mRootDir = rootDir
		mLinkInfoPath = mRootDir + "/ListOfIconLinkInfo.txt"
		mSysProcCallSpecPath = mRootDir + "/sysProcCallSpec.txt"
		mIconListPath = mRootDir + "/iconNameListFile.txt"

		mNodes = New Hashtable
		mKeys = New ArrayList
		errorMessage = Nothing
		' Runs all three passes; if the icon list is missing, Load stops early and the collection
		' stays empty.
		Load()
	End Sub

	Public ReadOnly Property Keys() As Integer()
		Get
			' Returns a copy, so callers cannot change the collection's key list.
			Dim keysAry(mKeys.Count - 1) As Integer
			mKeys.CopyTo(keysAry, 0)
			Return keysAry
		End Get
	End Property

	Public ReadOnly Property KeyPaths() As String()
		Get
			Dim list As New ArrayList
			For Each nd As clsVdmNodeIfo In mNodes.Values
				' Each top-level node appends its own paths through EnumKeys; the order follows
				' the Hashtable, not the file.
				nd.EnumKeys(list, Nothing)
			Next
			Dim pathes(list.Count - 1) As String
			list.CopyTo(pathes)
			Return pathes
		End Get
	End Property

	Public Function GetNodeByKeyPath(ByVal keyPath As String) As clsVdmNodeIfo
		Dim ret As clsVdmNodeIfo = Nothing
		If keyPath Is Nothing OrElse keyPath.Length <= 0 Then
			ret = Nothing
		Else
			Dim i As Integer
			' Only the first part is split off: "3\1" becomes "3" and "1", so the head picks a
			' top-level node and the rest descends into InnerNodes.
			Dim parts As String() = Split(keyPath, "\", 2)
			Dim nd As clsVdmNodeIfo
			If mNodes.ContainsKey(CInt(parts(0))) Then
				nd = mNodes(CInt(parts(0)))
			Else
				Return Nothing
			End If
			' Trace of "3\1": node 3 matches, the rest "1" gives InnerNodes(1), and the loop goes
			' on only while that node's Key equals 1; a missing inner node returns Nothing.
			While nd.Key = CInt(parts(0))
				If parts.Length = 2 Then
					parts = Split(parts(1), "\", 2)
					i = CInt(parts(0))

					nd = nd.InnerNodes(i)
					If nd Is Nothing Then Exit While

				Else
					Exit While
				End If
			End While
			Return nd
		End If
		Return ret
	End Function

	Public Function GetNodeByKey(ByVal key As Integer) As clsVdmNodeIfo
		Dim ret As clsVdmNodeIfo = Nothing
		If mNodes.ContainsKey(key) Then
			ret = mNodes(key)
		End If
		Return ret
	End Function

	Private Sub Load()
		If (mIconListPath Is Nothing) OrElse (Not My.Computer.FileSystem.FileExists(mIconListPath)) Then
			errorMessage = mIconListPath + "が見つかりません"
			Log(errorMessage)
			Exit Sub
		Else
			errorMessage = Nothing
		End If
		' The first row is skipped as a header, and rows without exactly three fields are ignored.
		Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(mIconListPath, System.Text.Encoding.Default)
			' ,区切り、スペース前後カット
			parser.SetDelimiters(",")

			' 形式
			Dim count As Integer = 0
			While (Not parser.EndOfData())
				Try
					Dim fields As String() = parser.ReadFields()
					If count > 0 Then
						If fields.Length = 3 Then

							Dim iconName As String = fields(0)
							Dim keyPath As String = fields(1)
							Dim ifoFileName As String = fields(2)
							Dim keyParts As String() = Split(keyPath, "\", 2)
							' When the key's leading part already names a node, the row
							' adds an inner node to it. That happens only if all three fields have
							' a part after a backslash. Otherwise the row creates a new top-level
							' node.
							If mNodes.ContainsKey(CInt(keyParts(0))) Then

								Dim outerNode As clsVdmNodeIfo = mNodes(CInt(keyParts(0)))
								Dim nameParts As String() = Split(iconName, "\", 2)
								Dim ifoFileNameParts As String() = Split(ifoFileName, "\", 2)

								' A row such as "name\inner,3\1,file\inner" is stored under outer
								' node 3 with the parts after the first backslash; a row lacking a
								' backslash in any field is dropped.
								If nameParts.Length = 2 AndAlso keyParts.Length = 2 AndAlso ifoFileNameParts.Length = 2 Then
									outerNode.CreateInner(nameParts(1), keyParts(1), ifoFileNameParts(1))
								End If
							Else

								Dim nd As New clsVdmNodeIfo(iconName, keyPath, ifoFileName, mRootDir)
								mNodes.Add(nd.Key, nd)
								mKeys.Add(nd.Key)

							End If
						End If
					End If
				Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
					MsgBox(ex.Message)
					Log(ex.ToString)
				End Try
				count += 1
			End While
		End Using

		' Records the key paths named first in any sys_proc line; the link pass below adds no
		' table names to these nodes' variable lists.
		Dim consumedTables As New Hashtable
		Using rdr As New System.IO.StreamReader(mSysProcCallSpecPath, System.Text.Encoding.Default)
			Dim line As String
			Dim inBlock As Boolean = False
			Dim curSysProc As clsVdmNodeIfo = Nothing
			' Matches sys_proc(...); lines and the $$$start and $$$end markers; sys_proc lines
			' between the markers are ignored.
			Dim patSysProc As New Regex("^sys_proc\((\S*)\);|^(\$\$\$start)|^(\$\$\$end)")
			Dim m As Match
			While (rdr.Peek() > -1)
				line = rdr.ReadLine()
				m = patSysProc.Match(line)
				If m.Success Then
					Dim table As String = m.Groups(1).Value
					Dim p1 As String = m.Groups(2).Value
					Dim p2 As String = m.Groups(3).Value

					If p1 = "$$$start" Then
						inBlock = True
					ElseIf p2 = "$$$end" Then
						inBlock = False
					Else
						If Not inBlock Then
							table = Replace(table, """", "")

							' Once quotes are removed, sys_proc("3","?out","in"); gives node path
							' 3, adds out to ChildVars and in to ParentVars, and adds no name
							' twice.
							Dim entries As String() = Split(table, ",")
							For i As Integer = 0 To entries.Length - 1
								Dim entry As String = entries(i)
								If i = 0 Then
									' An unknown key path gives Nothing, and the names on that
									' line are then dropped.
									curSysProc = GetNodeByKeyPath(entry)
									If Not consumedTables.ContainsKey(entry) Then

										consumedTables.Add(entry, True)
									End If
								Else
									If entry.IndexOf("?"c) = 0 Then

										entry = entry.Substring(1)
										If Not curSysProc Is Nothing AndAlso Not curSysProc.ChildVars.Contains(entry) Then
											curSysProc.ChildVars.Add(entry)
										End If
									Else
										If Not curSysProc Is Nothing AndAlso Not curSysProc.ParentVars.Contains(entry) Then
											curSysProc.ParentVars.Add(entry)
										End If
									End If
								End If
							Next
						End If
					End If
				End If
			End While
		End Using


		Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(mLinkInfoPath, System.Text.Encoding.Default)
			' ,区切り、スペース前後カット
			parser.SetDelimiters(",")

			' 形式
			Dim count As Integer = 0
			Dim n As Integer = 0
			While (Not parser.EndOfData())
				Try
					Dim fields As String() = parser.ReadFields()
					' The first row is a header; data rows are source node, source table,
					' destination node and destination table.
					If count > 0 And fields.Length = 4 Then
						Dim srcNodePath As String = fields(0)
						Dim srcTablePath As String = fields(1)
						underBarAndSpaceCut(srcTablePath)
						Dim dstNodePath As String = fields(2)
						Dim dstTablePath As String = fields(3)
						underBarAndSpaceCut(dstTablePath)

						' 未実装
						If srcNodePath.IndexOf("\") > -1 OrElse dstNodePath.IndexOf("\") > -1 Then
							Exit Try
						End If

						If srcNodePath Is Nothing OrElse srcNodePath.Length = 0 Then
							Exit Try
						End If
						If srcTablePath Is Nothing OrElse srcTablePath.Length = 0 Then
							Exit Try
						End If
						If dstNodePath Is Nothing OrElse dstNodePath.Length = 0 Then
							Exit Try
						End If
						If dstTablePath Is Nothing OrElse dstTablePath.Length = 0 Then
							Exit Try
						End If

						Dim srcNode As clsVdmNodeIfo = GetNodeByKeyPath(srcNodePath)
						If srcNode Is Nothing Then Exit Try
						Dim dstNode As clsVdmNodeIfo = GetNodeByKeyPath(dstNodePath)
						If dstNode Is Nothing Then Exit Try

						' A name missing from ChildVars but carrying a number n maps to
						' ChildVars(n-1), provided Count is at least n. For example, "table_2" with
						' {a,b,c} resolves to "b".
						n = extractNumber(srcTablePath)
						Dim srcTableNameTmp As String
						If srcNode.ChildVars.Contains(srcTablePath) = False AndAlso n > 0 AndAlso srcNode.ChildVars.Count >= n Then
							srcTableNameTmp = srcNode.ChildVars(n - 1)
						Else
							srcTableNameTmp = srcTablePath
						End If

						' ChildNodeTable collects every destination for a table name, while
						' ParentNodeTable below keeps only the first source per table name.
						If Not srcNode.ChildNodeTable.ContainsKey(srcTableNameTmp) Then
							srcNode.ChildNodeTable.Add(srcTableNameTmp, New ArrayList)
						End If
						Dim al As ArrayList = srcNode.ChildNodeTable(srcTableNameTmp)
						al.Add(dstNode)
						srcNode.ChildNodes.Add(dstNode)

						n = extractNumber(dstTablePath)

						Dim dstTableNameTmp As String
						If dstNode.ParentVars.Contains(dstTablePath) = False AndAlso n > 0 AndAlso dstNode.ParentVars.Count >= n Then
							dstTableNameTmp = dstNode.ParentVars(n - 1)
						Else
							dstTableNameTmp = dstTablePath
						End If

						If Not dstNode.ParentNodeTable.ContainsKey(dstTableNameTmp) Then
							dstNode.ParentNodeTable.Add(dstTableNameTmp, srcNode)
						End If

						' ChildNodes and ParentNodes get one entry per link row, so two links
						' between the same nodes add the node twice.
						dstNode.ParentNodes.Add(srcNode)
						' Table names from the link file are added only for nodes that no sys_proc
						' line named, so a sys_proc list is kept as written.
						If Not consumedTables.ContainsKey(srcNodePath) Then
							If Not srcNode.ChildVars.Contains(srcTablePath) Then
								srcNode.ChildVars.Add(srcTablePath)
							End If
						End If
						If Not consumedTables.ContainsKey(dstNodePath) Then
							If Not dstNode.ParentVars.Contains(dstTablePath) Then
								dstNode.ParentVars.Add(dstTablePath)
							End If
						End If

						' Keyed by the raw source table name, not the ChildVars-resolved one; it
						' maps each output to every destination table fed from it.
						If Not srcNode.OutputToChildInput.ContainsKey(srcTablePath) Then

							srcNode.OutputToChildInput.Add(srcTablePath, New ArrayList)
						End If

						Dim inner As ArrayList = srcNode.OutputToChildInput(srcTablePath)
						inner.Add(dstTablePath)

					End If
				Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
					MsgBox(ex.Message)
					Log(ex.ToString)
				End Try
				count += 1
			End While
		End Using

		' makeOrder walks ChildNodes, so it runs only after all links are read.
		Call Me.makeOrder()

		For Each vn As clsVdmNodeIfo In Me.mNodes.Values
			' Sort relies on the nodes' own default comparison.
			vn.ParentNodes.Sort()
			vn.ChildNodes.Sort()
		Next

	End Sub

	Private Function extractNumber(ByVal tableName As String) As Integer
		' Both patterns are built on first use and then reused.
		If mTablePat Is Nothing Then
			mTablePat = New Regex("table_(\d+)")
		End If
		Dim m As Match = mTablePat.Match(tableName)
		If m.Success Then
			' table_ is tried first, so "table_12" gives 12 and "result3" gives 3; a name with
			' neither gives 0, which callers treat as having no number.
			Return CInt(m.Groups(1).Value)
		Else
			If mResultPat Is Nothing Then
				mResultPat = New Regex("result(\d+)")
			End If
			m = mResultPat.Match(tableName)
			If m.Success Then
				Return CInt(m.Groups(1).Value)
			End If
		End If

		Return 0
	End Function


	' 出力テーブルの辿る階層順序
	Private Sub makeOrder()
		' For each top-level node, a breadth-first walk down ChildNodes lowers its OrderedIndex
		' once per child edge met. With A→B→C, A drops by 2, B by 1 and C by 0, and a node reached
		' by two paths counts twice.
		For Each vn As clsVdmNodeIfo In Me.mNodes.Values
			Dim q As New Queue
			q.Enqueue(vn)
			While q.Count > 0
				Dim cn As clsVdmNodeIfo = q.Dequeue()
				For Each nd As clsVdmNodeIfo In cn.ChildNodes
					q.Enqueue(nd)
					vn.OrderedIndex -= 1
				Next
			End While
		Next
	End Sub
End Class
' Queueに入れてあるノードを順に返す
' Queueには親のノードが次々入れられる
Public Class clsVdmNodeIterator
	Implements IEnumerator
	''' <summary>
	''' Holds the nodes waiting to be returned; it is filled from the ParentNodes of each node as
	''' that node becomes Current.
	''' </summary>
	Private mQueue As New Queue
	Private mCurrent As clsVdmNodeIfo
	Private mRoot As clsVdmNodeIfo
	''' <summary>
	''' Holds the keys already queued, so an ancestor reached through several children is returned
	''' once; the root's key is never added.
	''' </summary>
	Private mStop As Hashtable

	Public Sub New(ByVal node As clsVdmNodeIfo)
		mCurrent = node
		mRoot = node
		mQueue.Enqueue(node)
		mStop = New Hashtable
	End Sub

	Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
		Get
			Return mCurrent
		End Get
	End Property

	Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
		' The first MoveNext returns the root itself, then its parents, then their parents,
		' breadth-first; it returns False once no new ancestor is left.
		For Each pn As clsVdmNodeIfo In mCurrent.ParentNodes
			If Not mStop.ContainsKey(pn.Key) Then
				mQueue.Enqueue(pn)
				mStop.Add(pn.Key, pn)
			End If
		Next
		If mQueue.Count = 0 Then
			Return False
		Else
			mCurrent = mQueue.Dequeue
			Return True
		End If
	End Function

	Public Sub Reset() Implements System.Collections.IEnumerator.Reset
		' Returns the iterator to its state right after construction.
		mCurrent = mRoot
		mStop.Clear()
		mQueue.Clear()
		mQueue.Enqueue(mRoot)
	End Sub
End Class
