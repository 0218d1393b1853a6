' VMXGUIConfig.exe stand-in. The host product ships a helper of this name in its install folder. It
' cannot be had here, so this plain program does the three jobs the plug-in asks of it
' (clsSerializer.Dump and installParamEntry, clsExternalProjectColumnInformation.load):
'   VMXGUIConfig --pythonpath=... --logfile=FILE export -d DIR
'       writes DIR\VMXGuiDefinition.txt listing each saved icon (*.__result.for.vmxifo, subfolders
'       too), its menus and their configured commands.
'   VMXGUIConfig ... getcolinfo -d ROOT -i DATAFILE -o OUT
'       writes "name,display,type" (a header row, then one row per column of DATAFILE's header row;
'       type 1 string, 2 integer, 3 real, inferred from the data rows).
'   VMXGUIConfig ... extractscriptparams -s NODEIFO -r OUT -d ROOT
'       writes "name,typeCode,default" rows (no header), one per "name = default" line of the node
'       ifo's 定義 value.
' --pythonpath is accepted and ignored. Each call appends one line to --logfile. Exit code 0 on
' success, 1 on error. "\" in paths is read as "/" when not on Windows.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports Microsoft.VisualBasic.FileIO

Module VMXGUIConfigMain
    Private ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
    ' The plug-in reads with Encoding.Default: the ANSI code page on Windows, UTF-8 on Mono (no BOM here).
    Private ReadOnly Enc As Encoding = If(Encoding.Default.CodePage = 65001, New UTF8Encoding(False), Encoding.Default)

    Function Main(args As String()) As Integer
        Dim logFile As String = Nothing, verb As String = Nothing
        Dim opts As New Dictionary(Of String, String)
        Dim i As Integer = 0
        While i < args.Length
            Dim a As String = args(i)
            If a.StartsWith("--logfile=") Then
                logFile = FixPath(a.Substring("--logfile=".Length))
            ElseIf a.StartsWith("--") Then
                ' --pythonpath: the stand-in runs no Python.
            ElseIf a.Length = 2 AndAlso a(0) = "-"c AndAlso i + 1 < args.Length Then
                i += 1
                opts(a) = FixPath(args(i))
            ElseIf verb Is Nothing Then
                verb = a
            End If
            i += 1
        End While

        Dim rc As Integer = 0, msg As String
        Try
            Select Case verb
                Case "export" : msg = Export(Need(opts, "-d"))
                Case "getcolinfo" : msg = GetColInfo(Opt(opts, "-d"), Need(opts, "-i"), Need(opts, "-o"))
                Case "extractscriptparams" : msg = ExtractScriptParams(Need(opts, "-s"), Need(opts, "-r"))
                Case Else : Throw New ArgumentException("unknown or missing verb: " & verb)
            End Select
        Catch ex As Exception
            msg = "ERROR " & ex.Message
            rc = 1
        End Try
        WriteLog(logFile, String.Format("{0:yyyy-MM-dd HH:mm:ss} {1} -> {2}", Date.Now, String.Join(" ", args), msg))
        If rc <> 0 Then Console.Error.WriteLine(msg)
        Return rc
    End Function

    Function FixPath(p As String) As String
        If Path.DirectorySeparatorChar = "\"c Then Return p
        Return p.Replace("\"c, "/"c)
    End Function

    Function Opt(opts As Dictionary(Of String, String), name As String) As String
        Dim v As String = Nothing
        opts.TryGetValue(name, v)
        Return v
    End Function

    Function Need(opts As Dictionary(Of String, String), name As String) As String
        Dim v As String = Opt(opts, name)
        If String.IsNullOrEmpty(v) Then Throw New ArgumentException("missing " & name)
        Return v
    End Function

    Sub WriteLog(logFile As String, line As String)
        If String.IsNullOrEmpty(logFile) Then Return
        Try
            Dim dir As String = Path.GetDirectoryName(Path.GetFullPath(logFile))
            If Path.IsPathRooted(logFile) Then Directory.CreateDirectory(dir)
            File.AppendAllText(logFile, line & Environment.NewLine, Enc)
        Catch ex As Exception
            Console.Error.WriteLine("log: " & ex.Message & ": " & line)
        End Try
    End Sub

    ' Quotes a CSV field when needed (TextFieldParser reads quoted fields).
    Function Csv(ParamArray fields As String()) As String
        Dim parts As New List(Of String)
        For Each f As String In fields
            If f Is Nothing Then f = ""
            If f.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 OrElse f.Trim() <> f Then
                f = """" & f.Replace("""", """""") & """"
            End If
            parts.Add(f)
        Next
        Return String.Join(",", parts)
    End Function

    ' 1 string, 2 integer, 3 real, 0 empty.
    Function TypeOfValue(v As String) As Integer
        v = v.Trim()
        If v = "" Then Return 0
        Dim l As Long, d As Double
        If Long.TryParse(v, Globalization.NumberStyles.Integer, Inv, l) Then Return 2
        If Double.TryParse(v, Globalization.NumberStyles.Float, Inv, d) Then Return 3
        Return 1
    End Function

    '--- export: one block per saved icon file, sorted by path.
    Function Export(dir As String) As String
        If Not Directory.Exists(dir) Then Throw New DirectoryNotFoundException(dir)
        Dim outPath As String = Path.Combine(dir, "VMXGuiDefinition.txt")
        ' A failed export leaves no definition file, which is how Dump tells failure.
        If File.Exists(outPath) Then File.Delete(outPath)
        Dim files As New List(Of String)
        For Each f As String In Directory.GetFiles(dir, "*.__result.for.vmxifo", IO.SearchOption.AllDirectories)
            If Not f.Replace("\"c, "/"c).Contains("/undoStackFolder/") Then files.Add(f)
        Next
        files.Sort(StringComparer.Ordinal)
        Dim sb As New StringBuilder()
        sb.AppendLine("# VMXGuiDefinition (stand-in): icon<TAB>key<TAB>alias<TAB>signature, then its menus and configured commands")
        Dim nMenus As Integer = 0, nCmds As Integer = 0
        For Each f As String In files
            Dim doc As New XmlDocument() With {.XmlResolver = Nothing}
            Using fs As FileStream = File.OpenRead(f)   ' Load(path) would read "\" in a name as a URI "/"
                doc.Load(fs)
            End Using
            Dim icon As XmlElement = doc.DocumentElement
            If icon.Name <> "clsIcon" Then Throw New InvalidDataException(f & ": root is not clsIcon")
            sb.AppendLine(String.Join(vbTab, "icon", Child(icon, "Key"), Child(icon, "AliasName"), Child(icon, "Signature")))
            For Each menu As XmlElement In icon.SelectNodes("MenuList/clsMenu")
                nMenus += 1
                sb.AppendLine(String.Join(vbTab, "", "menu", Child(menu, "Name"), Child(menu, "Signature")))
                For Each kind As String In {"Result", "Import", "Export", "Param", "Cache"}
                    For Each cmd As XmlElement In menu.SelectNodes(kind & "List/cls" & kind)
                        If Child(cmd, "IsConfigured") = "true" Then
                            nCmds += 1
                            sb.AppendLine(String.Join(vbTab, "", "", kind.ToUpperInvariant(), Child(cmd, "Name")))
                        End If
                    Next
                Next
            Next
        Next
        File.WriteAllText(outPath, sb.ToString(), Enc)
        Return String.Format("wrote {0}: {1} icons, {2} menus, {3} configured commands", outPath, files.Count, nMenus, nCmds)
    End Function

    Function Child(e As XmlElement, name As String) As String
        Dim c As XmlNode = e.Item(name)
        Return If(c Is Nothing, "", c.InnerText.Trim())
    End Function

    '--- getcolinfo: header row of DATAFILE (comma or tab separated), types from the data rows.
    Function GetColInfo(root As String, dataFile As String, outFile As String) As String
        If Not Path.IsPathRooted(dataFile) AndAlso Not String.IsNullOrEmpty(root) Then dataFile = Path.Combine(root, dataFile)
        Dim names As String() = Nothing
        Dim types As Integer() = Nothing
        Using p As New TextFieldParser(dataFile, Encoding.Default)
            p.TextFieldType = FieldType.Delimited
            Dim first As String = p.PeekChars(4096)
            p.SetDelimiters(If(first IsNot Nothing AndAlso first.Split(ControlChars.Lf)(0).Contains(vbTab), vbTab, ","))
            If Not p.EndOfData Then names = p.ReadFields()
            If names Is Nothing Then Throw New InvalidDataException(dataFile & ": no header row")
            ReDim types(names.Length - 1)
            While Not p.EndOfData
                Dim row As String() = p.ReadFields()
                If row Is Nothing Then Continue While
                For c As Integer = 0 To Math.Min(row.Length, names.Length) - 1
                    Dim t As Integer = TypeOfValue(row(c))
                    ' string beats real beats integer; empty cells say nothing.
                    If t = 1 OrElse types(c) = 1 Then
                        types(c) = If(t = 0, types(c), 1)
                    Else
                        types(c) = Math.Max(types(c), t)
                    End If
                Next
            End While
        End Using
        Dim sb As New StringBuilder()
        sb.AppendLine("name,display,type")
        For c As Integer = 0 To names.Length - 1
            sb.AppendLine(Csv(names(c), names(c), CStr(If(types(c) = 0, 1, types(c)))))
        Next
        File.WriteAllText(outFile, sb.ToString(), Enc)
        Return String.Format("wrote {0}: {1} columns of {2}", outFile, names.Length, dataFile)
    End Function

    '--- extractscriptparams: the 定義 value of the node ifo, one "name = default" per line.
    Function ExtractScriptParams(ifo As String, outFile As String) As String
        ' Same entry syntax the plug-in reads (clsVdmNodeIfo.ReadIfoFile): "name=value" lines or
        ' "name=$$$start ... $$$end" blocks.
        Dim entry As New Regex("^(\S+)=(?:\s*\$\$\$start([\S\s]*?)\$\$\$end|(.*)$)", RegexOptions.Multiline)
        Dim definition As String = Nothing
        For Each m As Match In entry.Matches(File.ReadAllText(ifo, Encoding.Default))
            If m.Groups(1).Value.Trim() = "定義" Then
                definition = If(m.Groups(2).Success, m.Groups(2).Value, m.Groups(3).Value)
                Exit For
            End If
        Next
        Dim sb As New StringBuilder()
        Dim n As Integer = 0
        Dim assign As New Regex("^([A-Za-z_\p{L}][\w\p{L}]*)\s*=\s*(.*?)\s*$")
        If definition IsNot Nothing Then
            For Each line As String In definition.Split(ControlChars.Lf)
                line = line.TrimEnd(ControlChars.Cr)
                Dim m As Match = assign.Match(line)   ' indented lines do not match
                If Not m.Success Then Continue For
                Dim value As String = m.Groups(2).Value, code As Integer
                If value.Length >= 2 AndAlso (value(0) = """"c OrElse value(0) = "'"c) AndAlso value(value.Length - 1) = value(0) Then
                    value = value.Substring(1, value.Length - 2)
                    code = 1
                Else
                    code = Math.Max(1, TypeOfValue(value))
                End If
                sb.AppendLine(Csv(m.Groups(1).Value, CStr(code), value))
                n += 1
            Next
        End If
        File.WriteAllText(outFile, sb.ToString(), Enc)
        Return String.Format("wrote {0}: {1} parameters ({2})", outFile, n, If(definition Is Nothing, "no 定義 in " & ifo, ifo))
    End Function
End Module
