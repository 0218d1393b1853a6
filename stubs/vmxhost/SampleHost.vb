' Stand-in for the host flow-editor program's object (the vmsObj the plug-in calls late-bound).
' It holds a small sample flow, lays out that flow's project folder in the formats the plug-in's
' readers expect, and prints every call it gets; what a call returns is computed from the sample.
Public Class SampleHost

    ''' <summary>One icon of the sample flow. An input var is the output var of the icon it links from.</summary>
    Public Class Icon
        Public Key As Integer, Name As String, Func As String
        Public Inputs() As String, Outputs() As String, Params() As String
        Public Sub New(ByVal key As Integer, ByVal name As String, ByVal func As String, ByVal inputs As String, ByVal outputs As String, ByVal params As String)
            Me.Key = key : Me.Name = name : Me.Func = func
            Me.Inputs = inputs.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
            Me.Outputs = outputs.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
            Me.Params = params.Split({"|"c}, StringSplitOptions.RemoveEmptyEntries)
        End Sub
        Public ReadOnly Property IfoFile() As String
            Get
                Return "vdmNode" & Key & ".ifo"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Sales -> Sort -> Summary, and Sort -> Score. Sort has the parameters that SelectionCandidateData
    ''' lists for sort; Score is a script icon, whose parameters are the "name = default" lines of its 定義 block.
    ''' </summary>
    Public Shared ReadOnly Icons() As Icon = {
        New Icon(1, "Sales", "readTable", "", "sales", "data_file=sales.csv"),
        New Icon(2, "Sort", "sort", "sales", "sorted", "order=desc|column=amount"),
        New Icon(3, "Summary", "aggregate", "sorted", "summary", "group=region"),
        New Icon(4, "Score", "pythonScript", "sorted", "scored", String.Join(vbCrLf, "定義=$$$start", "title = ""Top regions""", "top = 5", "ratio = 0.25", "$$$end"))}

    ''' <summary>Columns of each var, "name,type" with type 1 string, 2 integer, 3 real.</summary>
    Public Shared ReadOnly Columns As New Dictionary(Of String, String()) From {
        {"sales", {"region,1", "month,1", "amount,2"}},
        {"sorted", {"region,1", "month,1", "amount,2"}},
        {"summary", {"region,1", "total,3"}},
        {"scored", {"region,1", "score,3"}}}

    Public ReadOnly RootPath As String

    Public Sub New(ByVal rootPath As String)
        Me.RootPath = rootPath
    End Sub

    Public Shared Sub Print(ByVal line As String)
        Console.WriteLine(line)
        Console.Out.Flush()
    End Sub

    ''' <summary>Writes the sample project folder and returns the path of its icon list file.</summary>
    Public Function LayOut() As String
        Directory.CreateDirectory(RootPath)
        makeListOfIconName()
        makeListOfSysProcCallSpec(RootPath)
        makeListOfIconLinkInfo(RootPath)
        For Each ic In Icons
            Write(RootPath, ic.IfoFile, {"function=" & ic.Func, "icon_name=" & ic.Name}.Concat(ic.Params))
            ' Result data of each output var: a header of its column names and two rows.
            For Each v In ic.Outputs
                Dim names = Columns(v).Select(Function(c) c.Split(","c)(0))
                Write(RootPath, "vdmNode" & ic.Key & "." & v & ".vdt", {String.Join(",", names), String.Join(",", names.Select(Function(n) n & "1")), String.Join(",", names.Select(Function(n) n & "2"))})
            Next
        Next
        Write(RootPath, "vdmNode3.table_graph_view.$$$.ifo", {"## graph view of Summary", "sheet1.size=6,4", "sheet1.unit=inch", "sheet1.dpi=96", "sheet1.data=summary-x"})
        ' vmxID,filename,memo with no header: the first ID is the icon the editor opens on.
        Return Write(RootPath, "iconList.txt", {"3,vdmNode3.ifo,summary by region", "2,vdmNode2.ifo,sorted sales"})
    End Function

    Private Shared Function Write(ByVal dir As String, ByVal name As String, ByVal lines As IEnumerable(Of String)) As String
        Dim p As String = Path.Combine(dir, name)
        File.WriteAllText(p, String.Join(vbCrLf, lines) & vbCrLf)
        Return p
    End Function

    Private Shared Function Source(ByVal var As String) As Icon
        Return Icons.First(Function(i) i.Outputs.Contains(var))
    End Function

    Public Sub reDrawAllArrow()
        Print("host: reDrawAllArrow()")
    End Sub

    Public Sub changeArrowColorForVMX(ByVal parentKey As Integer, ByVal childKey As Integer)
        Print(String.Format("host: changeArrowColorForVMX({0}, {1})", parentKey, childKey))
    End Sub

    Public Sub startBlink(ByVal key As Integer)
        Print("host: startBlink(" & key & ")")
    End Sub

    Public Sub stopBlink(ByVal key As Integer)
        Print("host: stopBlink(" & key & ")")
    End Sub

    Public Function getPrjPath() As String
        Print("host: getPrjPath() -> " & RootPath)
        Return RootPath
    End Function

    Public Sub mnuPrjFlowExportIcon(ByVal fullPath As String)
        Print("host: mnuPrjFlowExportIcon(" & fullPath & ")")
    End Sub

    ''' <summary>A CSV file with no header, "colName,type" per column of the var.</summary>
    Public Function getDataColInfomation(ByVal node As Integer, ByVal table As String) As String
        Dim csv As String = Write(Path.GetTempPath(), "vmxhost.colinfo." & node & "." & table & ".csv", If(Columns.ContainsKey(table), Columns(table), {}))
        Print(String.Format("host: getDataColInfomation({0}, {1}) -> {2}", node, table, csv))
        Return csv
    End Function

    ''' <summary>A file listing every icon upstream of the node, nearest first, "key,name" per line.</summary>
    Public Function getAllMyParentList(ByVal node As Integer) As String
        Dim found As New List(Of Icon)
        Dim queue As New Queue(Of Icon)(Icons.Where(Function(i) i.Key = node))
        While queue.Count > 0
            For Each p In queue.Dequeue().Inputs.Select(AddressOf Source).Where(Function(s) Not found.Contains(s))
                found.Add(p)
                queue.Enqueue(p)
            Next
        End While
        Dim list As String = Write(Path.GetTempPath(), "vmxhost.parents." & node & ".txt", found.Select(Function(i) i.Key & "," & i.Name))
        Print(String.Format("host: getAllMyParentList({0}) -> {1}", node, list))
        Return list
    End Function

    ''' <summary>iconNameListFile.txt: a header, then "name,key,ifoFile" per icon.</summary>
    Public Sub makeListOfIconName()
        Print("host: makeListOfIconName()")
        Write(RootPath, "iconNameListFile.txt", {"name,key,ifo"}.Concat(Icons.Select(Function(i) i.Name & "," & i.Key & "," & i.IfoFile)))
    End Sub

    ''' <summary>sysProcCallSpec.txt: sys_proc(key,input...,?output...); per icon.</summary>
    Public Sub makeListOfSysProcCallSpec(ByVal rootPath As String)
        Print("host: makeListOfSysProcCallSpec(" & rootPath & ")")
        Write(rootPath, "sysProcCallSpec.txt", Icons.Select(Function(i) "sys_proc(" & String.Join(",", {CStr(i.Key)}.Concat(i.Inputs).Concat(i.Outputs.Select(Function(o) "?" & o))) & ");"))
    End Sub

    ''' <summary>ListOfIconLinkInfo.txt: a header, then "srcNode,srcTable,dstNode,dstTable" per link.</summary>
    Public Sub makeListOfIconLinkInfo(ByVal rootPath As String)
        Print("host: makeListOfIconLinkInfo(" & rootPath & ")")
        Write(rootPath, "ListOfIconLinkInfo.txt", {"srcNode,srcTable,dstNode,dstTable"}.Concat(
            From i In Icons From v In i.Inputs Select Source(v).Key & "," & v & "," & i.Key & "," & v))
    End Sub
End Class
