' Describes one graph node whose name, key and ifo path may each be backslash-joined chains,
' building a nested node for each further segment. The constructor reads alias and signature from
' an XML sidecar file when one exists. ReadIfoFile parses the node's parameter file once into
' names and values. Several properties derive per-node file names from the integer key and base
' folder. Parent and child collections are only created empty here, and nodes sort by
' OrderedIndex.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Public Class clsVdmNodeIfo
	Implements System.Collections.IEnumerable, IComparable, IComparable(Of clsVdmNodeIfo)
	''' <summary>CoreのVbmsオブジェクト</summary>
	''' <remarks></remarks>
	Public Shared VMSObj As Object

	''' <summary>親ノードを探す為に使うテーブル</summary>
	''' <remarks>ノード名 -＞ clsVdmNodeIfo</remarks>
	Public ParentNodeTable As Hashtable
	''' <summary>親ノードのリスト</summary>
	Public ParentNodes As ArrayList
	Public ParentVars As ArrayList

	''' <summary>子ノードを探す為に使うテーブル</summary>
	''' <remarks>ノード名 -＞ clsVdmNodeIfo</remarks>
	Public ChildNodeTable As Hashtable
	''' <summary>子ノードのリスト</summary>
	Public ChildNodes As ArrayList
	''' <summary>子ノードのインターフェイスのテーブル
	''' 親モデルが作成した子モデルのインターフェースを探す為のテーブル
	''' </summary>
	Public ChildVars As ArrayList

	''' <summary>Ｊモデルのテーブル
	''' Ｊモデルを作る際に使用する</summary>
	Public OutputToChildInput As Hashtable

	''' <summary>子グラフのこのノードに至る、中継するノードを見つける為のテーブル</summary>
	''' <remarks>キー：ノードキー(int)　-＞　値：clsVdmNodeIfo</remarks>
	Public InnerNodes As Hashtable


	''' <summary>キー</summary>
	Public Key As Integer
	''' <summary>エイリアス名</summary>
	Public AliasName As String
	''' <summary>オリジナルの名前
	''' パスを含む事もある</summary>
	Public Name As String
	''' <summary>シグネイチャ文字列</summary>
	Public Signature As String

	''' <summary>
	''' Sort position used by the typed CompareTo; the constructor sets it to 0.
	''' </summary>
	Public OrderedIndex As Integer

	''' <summary>ファイルの存在しているベースフォルダー名</summary>
	Private mIfoBaseDir As String
	''' <summary>ヘッダＩＦＯファイルのパス名</summary>
	Private mIfoPath As String

	''' <summary>pathも含んでいる場合がある
	''' </summary>
	Private mIfoFileName As String
	''' <summary>vmxifoファイルパス</summary>
	Private mVMXIfoPath As String

	''' <summary>パラメータ名のリスト</summary>
	Public ParamNames As ArrayList
	''' <summary>キー -> パラメータの値</summary>
	Public ParamTable As Hashtable
	''' <summary>関数名</summary>
	Public FunctionName As String

	''' <summary>ヘッダＩＦＯファイルのパス名</summary>
	Public ReadOnly Property IfoPath() As String
		Get
			Return mIfoPath
		End Get
	End Property

	''' <summary>グラフのキーのための循環リンクを回避する為ヘッダＩＦＯ
	''' を扱わないようにする
	''' </summary>
	Public ReadOnly Property GraphIfoPath() As String
		Get
			Dim name As String
			' For key 5 this gives "vdmNode5.table_graph_view.$$$.ifo" in the base folder, a path
			' kept apart from the header ifo path.
			name = "vdmNode" & CStr(Key) & ".table_graph_view.$$$.ifo"
			Return My.Computer.FileSystem.CombinePath(mIfoBaseDir, name)
		End Get
	End Property

	''' <summary>これの結果の.modファイルが存在しているか</summary>
	Public ReadOnly Property HaveModel() As Boolean
		Get
			Dim name As String
			name = "vdmNode" & CStr(Key) & ".result.mod"
			name = My.Computer.FileSystem.CombinePath(mIfoBaseDir, name)
			Return My.Computer.FileSystem.FileExists(name)
		End Get
	End Property

	''' <summary>結果となる変数ファイル</summary>
	'''<remarks>_configview.vbsを参考に</remarks>
	Public ReadOnly Property ResultVarFiles() As ArrayList
		Get
			Dim res As New ArrayList
			Dim fname As String
			' One entry per child variable, in ChildVars order, skipping "model" when the result
			' .mod exists. A Nothing from fazzyMatchFile is still added.
			For Each varName As String In ChildVars
				If varName = "model" And HaveModel Then
					'resolt.modは変数としては他のvarとは違う
				Else
					' Example: key 5 and variable "x" give "vdmNode5.x.vdt".
					fname = "vdmNode" & CStr(Key) & "." & varName & ".vdt"
					Dim varFile As String = My.Computer.FileSystem.CombinePath(mIfoBaseDir, fname)
					varFile = fazzyMatchFile(varFile)
					If varFile IsNot Nothing Then
						Dim fi As New System.IO.FileInfo(varFile)
						' An empty file in the base folder is replaced by the same name under the
						' host's project path, if that path is non-empty. The substitute path is
						' used as-is.
						If fi.Length = 0 Then
							Try
								Log("Call mVmsObj.getPrjPath()")
								Dim prjPath As String = CStr(VMSObj.getPrjPath)
								If prjPath IsNot Nothing AndAlso prjPath <> "" Then
									varFile = My.Computer.FileSystem.CombinePath(prjPath, fname)
								End If
							Catch ex As COMException
								MsgBox("getPrjPath:" & ex.Message)
								Log("getPrjPath:" & ex.ToString)
							End Try
						End If
					End If
					res.Add(varFile)
				End If
			Next
			Return res
		End Get
	End Property

	Public Sub New(ByVal name As String, ByVal key As String, ByVal ifoPath As String,
	  ByVal ifoBaseDir As String)
		' Only the first backslash splits each argument. For example, name "A\B\C" becomes "A" and
		' "B\C", and the remainder goes to CreateInner.
		Dim fields As String() = Strings.Split(name, "\", 2)
		Dim fieldsKey As String() = Strings.Split(key, "\", 2)
		Dim fieldsIfoPath As String() = Strings.Split(ifoPath, "\", 2)
		Me.Name = fields(0)
		Me.Key = CInt(fieldsKey(0))
		mIfoFileName = fieldsIfoPath(0)
		Me.AliasName = Nothing
		mIfoBaseDir = ifoBaseDir
		' The In and Out helper nodes pass Nothing here, so they get no ifo paths and use their
		' name as alias.
		If ifoBaseDir IsNot Nothing AndAlso mIfoFileName IsNot Nothing Then
			mIfoPath = My.Computer.FileSystem.CombinePath(ifoBaseDir, mIfoFileName)
			' Example: key "5\7" gives "vdmNode5.__result.for.vmxifo" in the base folder.
			mVMXIfoPath = My.Computer.FileSystem.CombinePath(ifoBaseDir,
			  "vdmNode" & fieldsKey(0) & ".__result.for.vmxifo")
			If My.Computer.FileSystem.FileExists(mVMXIfoPath) Then
				Dim ifo As clsIcon
				Dim serializer As New XmlSerializer(GetType(clsIcon))
				Using rd As New FileStream(mVMXIfoPath, FileMode.Open)
					ifo = CType(serializer.Deserialize(rd), clsIcon)
					Me.AliasName = ifo.AliasName
					Me.Signature = ifo.Signature
				End Using
			End If
		End If
		' Also applies when the sidecar exists but its alias is Nothing.
		If Me.AliasName Is Nothing Then
			Me.AliasName = Me.Name
		End If
		Me.ParentNodeTable = New Hashtable
		Me.ParentNodes = New ArrayList
		Me.ParentVars = New ArrayList

		Me.InnerNodes = New Hashtable
		Me.ChildNodeTable = New Hashtable
		Me.ChildNodes = New ArrayList
		Me.ChildVars = New ArrayList
		Me.OutputToChildInput = New Hashtable
		Me.ParamTable = Nothing
		Me.ParamNames = Nothing
		Me.FunctionName = Nothing
		Me.OrderedIndex = 0
		' Nesting happens only when all three arguments carry a further segment; otherwise the
		' extra segments are dropped.
		If fields.Length = 2 AndAlso fieldsKey.Length = 2 AndAlso
		  fieldsIfoPath.Length = 2 Then
			CreateInner(fields(1), fieldsKey(1), fieldsIfoPath(1))
		End If
	End Sub

	''' <summary>キーの列挙</summary>
	Public Sub EnumKeys(ByVal result As ArrayList, Optional ByVal parentKey As String = Nothing)
		' Depth-first, and each key is prefixed only by its immediate parent's key. For example,
		' grandchild 9 under 7 under 5 yields "7\9", not "5\7\9". The In and Out nodes are listed
		' too.
		If parentKey Is Nothing Then
			result.Add(CStr(Key))
		Else
			result.Add(parentKey & "\" & CStr(Key))
		End If
		For Each child As clsVdmNodeIfo In InnerNodes.Values
			child.EnumKeys(result, CStr(Key))
		Next
	End Sub

	Public Sub CreateInner(ByVal name As String, ByVal key As String, ByVal ifoPath As String)
		' Inner nodes are keyed by the integer first segment. If that key already exists, nothing
		' is added, including any deeper segments.
		Dim fieldsKey As String() = Strings.Split(key, "\", 2)
		Dim firstKey As Integer = CInt(fieldsKey(0))
		If Not InnerNodes.ContainsKey(firstKey) Then
			' The first inner node also brings fixed In (key 1) and Out (key 2) nodes.
			If InnerNodes.Count = 0 Then
				Dim nodeIn As New clsVdmNodeIfo("In", "1", Nothing, Nothing)
				InnerNodes.Add(1, nodeIn)
				Dim nodeOut As New clsVdmNodeIfo("Out", "2", Nothing, Nothing)
				InnerNodes.Add(2, nodeOut)
			End If
			' The child's base folder is this node's header ifo path, not its base folder.
			Dim n As New clsVdmNodeIfo(name, key, ifoPath, mIfoPath)
			InnerNodes.Add(firstKey, n)
		End If
	End Sub

	''' <summary>
	''' Returns Nothing for keys not among the inner nodes.
	''' </summary>
	Public Function GetNodeByKey(ByVal key As Integer) As clsVdmNodeIfo
		Dim res As clsVdmNodeIfo = Nothing
		If InnerNodes.ContainsKey(key) Then
			res = CType(InnerNodes(key), clsVdmNodeIfo)
		End If
		Return res
	End Function

	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		Return New clsVdmNodeIterator(Me)
	End Function

	Public Sub ReadIfoFile()
		' Parsing happens once; later calls do nothing because both collections are already set.
		If ParamNames Is Nothing AndAlso ParamTable Is Nothing Then
			Dim paramName As String
			Dim paramValue As String
			ParamNames = New ArrayList
			ParamTable = New Hashtable

			' Each "name=value" line is a match. A value may instead span lines between $$$start
			' and $$$end and is captured lazily into group 2; otherwise group 3 holds the rest of
			' the line.
			Dim reg As New Regex( _
			  "^(\S+)=(?:\s*\$\$\$start([\S\s]*?)\$\$\$end|(.*)$)", _
			  RegexOptions.Multiline)
			' Names matching this list, such as key, memo or any name ending in _file plus digits,
			' are left out of the parameter lists.
			Const BASIC_REG_STR As String = _
			  "^(function|key|icon_name|memo|関数名|タイプ|入力テーブル名|出力テーブル名" & _
			  "|max_memory|\w+_file\d*|input|##\S*)$"
			Dim basicPattern As New Regex(BASIC_REG_STR)

			If My.Computer.FileSystem.FileExists(Me.mIfoPath) Then
				Using r As New StreamReader(Me.mIfoPath, System.Text.Encoding.Default)
					Dim m As Match
					m = reg.Match(r.ReadToEnd)
					While m.Success
						' With Multiline, . and $ leave a carriage return at the line end, which
						' this trim removes.
						paramName = m.Groups(1).Value.Trim(" "c, vbCrLf(0), vbCrLf(1))
						paramValue = m.Groups(2).Value
						' An empty block value also falls back to group 3, which is then empty.
						If paramValue Is Nothing OrElse paramValue.Length = 0 Then
							paramValue = m.Groups(3).Value
						End If
						paramValue = paramValue.Trim(" "c, vbCrLf(0), vbCrLf(1))
						If paramName = "function" Then
							Me.FunctionName = paramValue
						Else
							If Not basicPattern.IsMatch(paramName) Then
								Me.ParamNames.Add(paramName)
								' A repeated parameter name makes Hashtable.Add throw, leaving
								' both collections partly filled.
								Me.ParamTable.Add(paramName, paramValue)
							End If
						End If
						m = m.NextMatch()
					End While
				End Using
			End If
		End If
	End Sub

	Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
		' Throws for any object of another type; a Nothing argument fails on GetType.
		If Not Me.GetType Is obj.GetType Then
			Throw New ArgumentException("型が違うため、比較できません")
		End If
	End Function

	Public Function CompareTo1(ByVal other As clsVdmNodeIfo) As Integer Implements System.IComparable(Of clsVdmNodeIfo).CompareTo
		' Ascending by OrderedIndex; other must not be Nothing.
		Return Me.OrderedIndex.CompareTo(other.OrderedIndex)
	End Function
End Class
