' Holds shared state and helpers for the forms. It finds install roots from HKEY_LOCAL_MACHINE
' keys and locates package INI files under the Program Files folders named by environment
' variables. It reads INI settings through the Win32 profile API and fills combo boxes with
' clsDataSource pairs built from a node collection. The Python load path, core temp path, source
' root and log path are computed on first use and then cached. The temp path and source root fall
' back to VAPServerRoot, so initApp has to run before the first of them is read, or an empty root
' is cached. A shared list pairs ErrorProvider instances with controls so checkValidated can
' report whether any control still shows an error text.
Imports Microsoft.VisualBasic.FileIO

Module modUtilForForm
    ''' <summary>
    ''' Used as the project folder by GetOutputColumnInformation, and GetDataGraphViewPrefPath looks
    ''' for its preference file in this folder's parent.
    ''' </summary>
    Public ProjectRoot As String
    Public Const INCH2CM As Double = 2.54
    ''' <summary>
    ''' Default node collection, used by the combo-box and column helpers whenever a caller passes
    ''' no collection and no project path.
    ''' </summary>
    Public Nodes As clsVdmNodeIfoCollection

    ''' <summary>
    ''' Win32 call that writes the short (8.3) form of lpszLongPath into the buffer and returns the
    ''' character count, or 0 on failure.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("kernel32.dll", _
       CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
    Private Function GetShortPathName( _
            <System.Runtime.InteropServices.MarshalAs( _
                System.Runtime.InteropServices.UnmanagedType.LPTStr)> _
            ByVal lpszLongPath As String, _
            <System.Runtime.InteropServices.MarshalAs( _
                System.Runtime.InteropServices.UnmanagedType.LPTStr)> _
            ByVal lpszShortPath As System.Text.StringBuilder, _
            ByVal cchBuffer As Integer) As Integer
    End Function

    Public Function GetShortPath(ByVal path As String) As String
        Dim buf As New System.Text.StringBuilder(1024)
        ' The buffer capacity, 1024 characters, is passed as the size limit, so the API never
        ' writes past the StringBuilder.
        Dim count As Integer = GetShortPathName(path, buf, buf.Capacity)
        ' Only a zero return counts as failure; any non-zero count is taken as success and the
        ' buffer text is returned.
        If count = 0 Then
            'GetShortPathNameに失敗した時は例外が発生する
            Throw New System.Exception("Failed:GetShortPath(""" + path + """)")
        End If
        GetShortPath = buf.ToString()
    End Function

    '定正用の関数
    <System.Runtime.InteropServices.DllImport("kernel32.dll", _
        CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
    Private Function GetPrivateProfileString( _
        <System.Runtime.InteropServices.MarshalAs( _
            System.Runtime.InteropServices.UnmanagedType.LPTStr)> _
        ByVal lpAppName As String, _
        <System.Runtime.InteropServices.MarshalAs( _
            System.Runtime.InteropServices.UnmanagedType.LPTStr)> _
        ByVal lpKeyName As String, _
        <System.Runtime.InteropServices.MarshalAs( _
            System.Runtime.InteropServices.UnmanagedType.LPTStr)> _
        ByVal lpDefault As String, _
        <System.Runtime.InteropServices.MarshalAs( _
            System.Runtime.InteropServices.UnmanagedType.LPTStr)> _
        ByVal lpReturnedString As System.Text.StringBuilder, _
        ByVal nSize As UInt32, _
        <System.Runtime.InteropServices.MarshalAs( _
            System.Runtime.InteropServices.UnmanagedType.LPTStr)> _
        ByVal lpFileName As String) As Integer
    End Function

    ''' <summary>
    '''  DPIの取得
    ''' </summary>
    ''' 
    Public DPI As Integer = 96
    Public Validated As New Hashtable
    ''' <summary>
    ''' Stays Nothing when initApp finds no qualifying key; GetVAPInstallUser then passes Nothing to
    ''' ReadRegistory and gets Nothing back.
    ''' </summary>
    Public VAPRegRoot As String = Nothing
    Public VAPServerRegRoot As String = Nothing
    ''' <summary>
    ''' Starts as "" rather than Nothing so the server-key loop in initApp can compare against it
    ''' even when no local root was found.
    ''' </summary>
    Public VAPRoot As String = ""
    Public VAPServerRoot As String = ""

    ''' <summary>
    ''' Set by the first Log call and kept for the rest of the run, so every log line goes to one
    ''' file.
    ''' </summary>
    Private LogFilePath As String = Nothing
    'Python Installation Root Key
    Private pythonLoadPath As String = Nothing
    ''' <summary>
    ''' This cache and vapSrcRoot below are filled once from the INI file; later changes to the INI
    ''' or to VAPServerRoot are not seen until restart.
    ''' </summary>
    Private vapCoreTempPath As String = Nothing
    Private vapSrcRoot As String = Nothing

    ''' <summary>
    ''' Each loop keeps the last key in its array that qualifies, because a later match overwrites
    ''' an earlier one.
    ''' </summary>
    Public Sub initApp()
        Dim rootkeys() As String = { _
            "SOFTWARE\MivaRen.\Visual Analytics Platform\INFO", _
            "SOFTWARE\MivaRen.\Visual Mining Studio\INFO" _
        }

        Dim i As Integer
        For i = 0 To rootkeys.Length - 1
            Dim root As String = rootkeys(i)
            ' ReadRegistory returns Nothing for a missing key or value, which the first condition
            ' below rejects.
            Dim vapPath As String = ReadRegistory(root, "ROOTDIR")
            ' A local root counts only if its folder exists and holds Cmd\ExprParser.dll, so a
            ' stale registry entry pointing at a removed install is skipped.
            If (vapPath IsNot Nothing) AndAlso _
                My.Computer.FileSystem.DirectoryExists(vapPath) AndAlso _
                My.Computer.FileSystem.FileExists(vapPath + "\Cmd\ExprParser.dll") Then
                'VAPRegRootディレクトリが存在しVisual Mining Studio標準ファイルExprParser.dllが存在すること
                'デバックする場合には、上記の判定を「(vapPath IsNot Nothing)」だけで行うと良い。
                VAPRegRoot = root
                VAPRoot = vapPath
            End If
        Next

        ' Runs after the first loop on purpose: the check below compares each candidate with the
        ' VAPRoot already chosen.
        Dim rootServerKeys() As String = { _
            "SOFTWARE\MivaRen.\Visual Analytics Platform WEB Server\INFO", _
            "SOFTWARE\MivaRen.\Visual Analytics Platform Server\INFO", _
            "SOFTWARE\MivaRen.\Visual Analytics Platform\INFO" _
        }
        Dim j As Integer
        For j = 0 To rootServerKeys.Length - 1
            Dim root As String = rootServerKeys(j)
            Dim vapPath As String = ReadRegistory(root, "ROOTDIR")
            ' Unlike the first loop, nothing is checked on disk here. Example: if the first two
            ' keys give distinct folders and the third gives the same folder as VAPRoot, the third
            ' is skipped and the second key's folder stays as the server root.
            If (vapPath IsNot Nothing) AndAlso _
               (Not VAPRoot = vapPath) Then
                'VAPSと認識するために、VAPのレジストリから取得するディレクトリがVAPKeyと異なること
                'なぜかというとUNIFY=ONじゃない事を確認するため
                VAPServerRegRoot = root
                VAPServerRoot = vapPath
            End If
        Next

    End Sub

    ''' <summary>
    ''' Example: {"a", "C:\Program Files\x"} gives a "C:\Program Files\x". Only arguments that
    ''' contain a space are quoted. Where "\" is not the path separator (Mono on Linux, which also
    ''' drops an unquoted "\" from the command line), each "\" becomes the separator.
    ''' </summary>
    Public Function buildArgs(ByVal args As ArrayList) As String
        ' With an empty list the result is "". An empty-string element adds nothing but its
        ' separating space.
        Dim buf As String = ""
        Dim i As Integer
        For i = 0 To args.Count - 1
            ' Writes the converted text back into the caller's ArrayList, so the list is changed
            ' in place, not only the returned string.
            If System.IO.Path.DirectorySeparatorChar <> "\"c Then args(i) = CStr(args(i)).Replace("\", System.IO.Path.DirectorySeparatorChar)
            If i > 0 Then buf += " " 'パスの区切りで半角スペースを入れる
            ' args(i) is an Object, so IndexOf is late-bound; each element must be a String.
            ' Quotes or tabs already inside an argument are passed through unescaped.
            If args(i).IndexOf(" ") >= 0 Then
                'パスに半角スペースが含まれるときは"を付加する
                buf += "" + ControlChars.Quote + args(i) + ControlChars.Quote
            Else
                buf += args(i)
            End If
        Next
        Return buf
    End Function
    Public Function GetIniValue(ByVal sectionName As String, ByVal keyName As String, ByVal defaultValue As String, ByVal fileName As String) As String

        ' 1024 characters is the cap; the API cuts longer values to fit the buffer.
        Dim buf As New System.Text.StringBuilder(1024)
        ' The returned character count is ignored. When the section or key is absent, the API
        ' copies defaultValue into the buffer, so callers get their default back.
        GetPrivateProfileString( _
            sectionName, _
            keyName, _
            defaultValue, _
            buf, _
            CUInt(buf.Capacity), _
            fileName)
        GetIniValue = buf.ToString()
    End Function
    ''' <summary>
    ''' INIファイル名からなるリストを返す
    ''' </summary>
    Public Function getPkgIDList() As ArrayList
        ' The same pkg subfolder is searched under ProgramFiles, ProgramW6432 and
        ' ProgramFiles(x86). In a 64-bit process the first two usually name one folder, so a
        ' package ID can appear twice; duplicates are not removed.
        Dim SubPath As String = "MivaRen\VAP\pkg"
        Dim iniFiles As ArrayList
        Dim pkgIDs As ArrayList
        Dim C_dir As String
        Dim iniBaseDirs() As String

        ' A variable missing on the machine (ProgramW6432 on 32-bit Windows) returns Nothing and
        ' is skipped below.
        iniBaseDirs = New String() {"ProgramFiles", "ProgramW6432", "ProgramFiles(x86)"}
        iniFiles = New ArrayList
        For Each dirType As String In iniBaseDirs
            Dim Base_dir As String
            Base_dir = Environment.GetEnvironmentVariable(dirType)
            If Base_dir IsNot Nothing Then
                C_dir = IO.Path.Combine(Base_dir, SubPath)
                If My.Computer.FileSystem.DirectoryExists(C_dir) Then
                    iniFiles.AddRange( _
                        My.Computer.FileSystem.GetFiles( _
                             C_dir, FileIO.SearchOption.SearchTopLevelOnly, "*.ini"))
                End If
            End If
        Next

        pkgIDs = New ArrayList
        For Each FileName As String In iniFiles
            pkgIDs.Add(IO.Path.GetFileNameWithoutExtension(FileName))
        Next
        Return pkgIDs
    End Function

    ''' <summary>
    ''' VAPのIniファイル格納ディレクトリを返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getVapIni(Optional ByVal pkgID As String = "vapws") As String
        ' Search order is folder first, then base directory, so a match in an earlier iniPaths
        ' entry under any base directory beats a later entry. An exact base-name match returns at
        ' once. Otherwise the first INI of a related package is used, and if none is found a
        ' message box is shown and the fixed default path is returned, whether or not it exists.
        Dim C_dir, FirstIniPath As String

        Dim LoadIni As String
        Dim iniBaseDirs() As String

        'INIファイルを格納するディレクトリを拾い出し
        iniBaseDirs = New String() {"ProgramFiles", "ProgramW6432", "ProgramFiles(x86)"}
        Dim iniPaths() As String = New String() { _
            "MivaRen\VAPWEBServer\pkg", "MivaRen\VAPWEBServer", _
            "MivaRen\VAPServer\pkg", "MivaRen\VAPServer", _
            "MivaRen\VAP\pkg", "MivaRen\VAP", _
            "MivaRen\Visual Analytics Platform\pkg", "MivaRen\Visual Analytics Platform" _
        }

        ' Returned when nothing matches at all. pkgID values other than vap, vaps and vapws have
        ' no related-package fallback, so they end here unless found exactly.
        FirstIniPath = "C:\Program Files\MivaRen\VAPWEBServer\pkg\vapws.ini"
        LoadIni = Nothing

        For Each FilePath As String In iniPaths
            For Each dirType As String In iniBaseDirs
                Dim Base_dir As String
                Base_dir = Environment.GetEnvironmentVariable(dirType)
                If Base_dir IsNot Nothing Then
                    C_dir = IO.Path.Combine(Base_dir, FilePath)
                    If My.Computer.FileSystem.DirectoryExists(C_dir) Then
                        For Each FileName As String In _
                            My.Computer.FileSystem.GetFiles( _
                                C_dir, _
                                FileIO.SearchOption.SearchTopLevelOnly, "*.ini")
                            Dim vapIniBaseName As String = IO.Path.GetFileNameWithoutExtension(FileName)
                            If pkgID = vapIniBaseName Then
                                FirstIniPath = FileName
                                GoTo FINISH
                            Else
                                ' Only the first related file found is kept, so a later related
                                ' match can't replace it. Example: pkgID "vaps" with vap.ini found
                                ' before vapws.ini gives vap.ini.
                                If LoadIni Is Nothing Then
                                    Select Case pkgID
                                        Case "vap"
                                            If vapIniBaseName = "vaps" Or vapIniBaseName = "vapws" Then
                                                LoadIni = FileName
                                            End If
                                        Case "vaps"
                                            If vapIniBaseName = "vap" Or vapIniBaseName = "vapws" Then
                                                LoadIni = FileName
                                            End If
                                        Case "vapws"
                                            If vapIniBaseName = "vap" Or vapIniBaseName = "vaps" Then
                                                LoadIni = FileName
                                            End If
                                    End Select
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        Next
        If LoadIni IsNot Nothing Then
            FirstIniPath = LoadIni
        Else
            ' A modal message box shown from a helper. Callers such as getVapSrcRoot call
            ' getVapIni more than once, so it can appear several times in one lookup.
            MsgBox(pkgID + ".iniが見つかりません。Visual Analytics Platform Server がインストールされていない可能性があります。",, "Web分析メニュー設定")
        End If
FINISH:
        Return FirstIniPath
    End Function


    ''' <summary>
    ''' Pythonのパスを取得する
    ''' </summary>
    ''' <param name="bin"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getPythonPath(Optional ByVal bin As String = "Pythonw.exe") As String
        ' Reads PYTHON_PATH from the DEFAULT section of the INI chosen for the default package
        ' "vapws" and appends the executable name after a backslash.
        Dim VapIniPath As String = getVapIni()
        Dim PROG_FILE As String = GetIniValue( _
            "DEFAULT", "PYTHON_PATH", _
            "C:\Program Files\MivaRen\Python2", _
            VapIniPath)
        Return PROG_FILE + "\" + bin
    End Function

    ''' <summary>
    ''' VAPSのLoadPathを返す
    ''' </summary>
    Public Function getPythonLoadPath() As String
        ' Runs the interpreter on a generated script that writes sys.path, joined by ";", to a
        ' temp file, reads that line back, then appends "<source root>\sutil" and "<source root>".
        ' The result is cached after the first call.
        If pythonLoadPath Is Nothing Then
            ' GetTempFileName creates an empty file. So the read step below runs even when the
            ' interpreter is missing: ReadLine gives Nothing and the result becomes
            ' ";<root>\sutil;<root>", which is cached like a full path list.
            Dim OutputFIle = System.IO.Path.GetTempFileName()
            '拡張子をpyにするためにセットに改名
            Dim TempPyPath As String = System.IO.Path.GetTempFileName()
            ' RenameFile takes a bare name, so the file stays in the temp folder; the ".py" suffix
            ' is added to the full .tmp name.
            My.Computer.FileSystem.RenameFile(TempPyPath, System.IO.Path.GetFileName(TempPyPath) + ".py")
            TempPyPath = TempPyPath + ".py"
            Try

                'PROCESS BLOCK
                'ファイルを取得して実行する
                Dim pythonExePath = getPythonPath()
                '一時ファイルにソースを書く
                Using sw As New System.IO.StreamWriter(TempPyPath, False, System.Text.Encoding.Default)
                    sw.WriteLine("import sys")
                    ' Backslashes become "/" so the path inside the single-quoted Python literal
                    ' is not read as escape sequences.
                    sw.WriteLine("with open('%%OUT%%', 'w') as f:".Replace("%%OUT%%", OutputFIle.Replace("\", "/")))
                    ' sys.path is written on a single line, so the single ReadLine below gets the
                    ' whole list.
                    sw.WriteLine("    f.write(';'.join(sys.path))")
                End Using

                Dim parameter As String
                If My.Computer.FileSystem.FileExists(pythonExePath) Then
                    ' Both paths are quoted because either may contain spaces.
                    parameter = """" + pythonExePath + """ " + """" + TempPyPath + """"
                    ' Wait is True, so this blocks until the interpreter exits and the output file
                    ' is complete before it is read; the window is hidden.
                    Shell(parameter, AppWinStyle.Hide, True)
                End If

                '解析
                If My.Computer.FileSystem.FileExists(OutputFIle) Then
                    Using sr As New System.IO.StreamReader( _
                                OutputFIle, _
                                System.Text.Encoding.Default)
                        ' Encoding.Default is used for both writing the script and reading the
                        ' result, so the two ends match.
                        pythonLoadPath = sr.ReadLine
                        pythonLoadPath = pythonLoadPath + ";" + getVapSrcRoot() + "\sutil"
                        pythonLoadPath = pythonLoadPath + ";" + getVapSrcRoot()
                    End Using
                End If
            Finally
                ' 最後に一時ファイルを削除する
                If My.Computer.FileSystem.FileExists(TempPyPath) Then
                    ' Runs in the Finally block, so both temp files are removed even when writing,
                    ' running or reading throws.
                    My.Computer.FileSystem.DeleteFile(TempPyPath)
                End If
                If My.Computer.FileSystem.FileExists(OutputFIle) Then
                    My.Computer.FileSystem.DeleteFile(OutputFIle)
                End If
            End Try
        End If
        Return pythonLoadPath
    End Function

    ''' <summary>
    ''' VAPS TEMP_CORE_PATHを返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getVapCoreTempPath() As String
        ' If TEMP_CORE_PATH is absent, the default is the server root plus "\temp\core". Before
        ' initApp has run, VAPServerRoot is "", so "\temp\core" would be cached.
        If vapCoreTempPath Is Nothing Then
            vapCoreTempPath = GetIniValue( _
                "DEFAULT", "TEMP_CORE_PATH", _
                GetVAPServerRootDir() + "\temp\core", _
                getVapIni("vapws"))
        End If
        Return vapCoreTempPath
    End Function

    ''' <summary>
    ''' VAPSのソースルートを返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getVapSrcRoot() As String
        ' The sentinel "not Found" is passed as the INI default, so a missing key can be told
        ' apart from a real value. VAPWS_PATH, then VAPS_PATH, then VAP_PATH are tried, all from
        ' the same INI file.
        Dim notFound As String = "not Found"
        If vapSrcRoot Is Nothing Then
            'VAPWS
            vapSrcRoot = GetIniValue( _
                    "DEFAULT", "VAPWS_PATH", _
                    notFound, _
                    getVapIni("vapws"))
            ' An early return skips the fallback below; the found value is already cached in
            ' vapSrcRoot.
            If vapSrcRoot <> notFound Then
                Return vapSrcRoot
            End If
            'VAPS
            vapSrcRoot = GetIniValue( _
                    "DEFAULT", "VAPS_PATH", _
                    notFound, _
                    getVapIni("vapws"))
            If vapSrcRoot <> notFound Then
                Return vapSrcRoot
            End If

            'VAP(VMS)
            vapSrcRoot = GetIniValue( _
                    "DEFAULT", "VAP_PATH", _
                    notFound, _
                    getVapIni("vapws"))
        End If

        ' Reached only when all three keys were missing, or when a cached value equals the
        ' sentinel; the server root then replaces it and is cached.
        If vapSrcRoot = notFound Then
            vapSrcRoot = GetVAPServerRootDir()
        End If
        Return vapSrcRoot
    End Function


    ''' <summary>
    ''' GUIのログ保存先を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getGUIConfigLogPath() As String
        ' The log file sits in the core temp folder, so its location follows TEMP_CORE_PATH or its
        ' default.
        getGUIConfigLogPath = IO.Path.Combine(getVapCoreTempPath(), "VMXGUIConfig.log")
    End Function

    Private errorList As New ArrayList
    ''' <summary>
    ''' Each entry is a two-element array {ErrorProvider, Control}. Attaching the same pair twice
    ''' adds two entries.
    ''' </summary>
    Public Sub attachError(ByVal err As ErrorProvider, ByVal ctl As Control)
        Dim arr(1) As Object
        arr(0) = err
        arr(1) = ctl
        errorList.Add(arr)
    End Sub
    ''' <summary>
    ''' Removes every entry for the provider, whatever the control. It walks backward so RemoveAt
    ''' doesn't shift entries not yet visited.
    ''' </summary>
    Public Sub detachError(ByVal err As ErrorProvider)
        Dim arr(1) As Object
        For i As Integer = errorList.Count - 1 To 0 Step -1
            arr = errorList.Item(i)
            If Object.Equals(arr(0), err) Then
                errorList.RemoveAt(i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks only the controls attached here. It stops at the first non-empty error text, shows a
    ''' message and returns False; an empty list gives True.
    ''' </summary>
    Public Function checkValidated() As Boolean
        Dim ctl As Control
        Dim arr(1) As Object
        Dim errProv As ErrorProvider
        For Each arr In errorList
            errProv = arr(0)
            ctl = arr(1)
            Dim errMsg As String = errProv.GetError(ctl)
            If Not errMsg Is Nothing AndAlso errMsg.Length > 0 Then
                MsgBox("先にエラーを修正してください",, "Web分析メニュー設定")
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' GUI起動ログファイルを削除する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeleteLogFile()
        ' Acts only on the path fixed by Log, so before the first Log call there is no file to
        ' delete.
        If My.Computer.FileSystem.FileExists(LogFilePath) Then
            My.Computer.FileSystem.DeleteFile(LogFilePath)
        End If
    End Sub

    ''' <summary>
    ''' Each call returns a new random GUID in its default 36-character hyphenated text form.
    ''' </summary>
    Public Function GenerateSignature() As String
        GenerateSignature = System.Guid.NewGuid.ToString()
    End Function

    ''' <summary>
    ''' Node source: the nds argument first, then a collection built from prjPath, then the global
    ''' Nodes. Each combo entry has the node key as value. The display is the alias alone, or
    ''' "alias(name)" when they differ; for example alias "Sales" and name "csvin" give
    ''' "Sales(csvin)".
    ''' </summary>
    Public Function InstallIconNamesToComboBox(ByVal prjPath As String, ByVal cmb As ComboBox, Optional ByVal nds As clsVdmNodeIfoCollection = Nothing) As clsVdmNodeIfoCollection
        Try
            If nds Is Nothing Then
                If (prjPath IsNot Nothing) AndAlso (prjPath <> "") Then
                    nds = New clsVdmNodeIfoCollection(prjPath)
                Else
                    nds = modUtilForForm.Nodes
                End If
            End If
            '----------------------------------------------------------------------
            ' コンボボックスにアイコン名をセット
            '----------------------------------------------------------------------
            Dim iconInfos(nds.Keys.Length - 1) As clsDataSource
            ' Read before DataSource is replaced, since replacing it changes the selection; the
            ' old value is restored below if it still exists.
            Dim selectedValue As String = GetSelectedValue(cmb)
            Dim bFind As Boolean = False

            For i As Integer = 0 To nds.Keys.Length - 1
                Dim n As String = CType(nds.Keys(i), String)

                Dim nv As clsVdmNodeIfo = nds.GetNodeByKey(CInt(n))

                Dim inf As clsDataSource

                ' Keys are stored as strings but looked up as Integer, so every key must parse as
                ' a whole number.
                If (nv.AliasName = nv.Name) Then
                    inf = New clsDataSource(n, nv.AliasName)
                Else
                    inf = New clsDataSource(n, String.Format("{0}({1})", nv.AliasName, nv.Name))
                End If
                If (selectedValue IsNot Nothing AndAlso inf.Value = selectedValue) Then
                    bFind = True
                End If
                iconInfos(i) = inf
            Next

            ' With zero keys the array is empty, so the combo is bound to no items and no
            ' selection is made.
            cmb.DataSource = iconInfos

            If (bFind AndAlso selectedValue IsNot Nothing) Then
                SetSelectedValue(cmb, selectedValue)
            ElseIf iconInfos.Length > 0 Then
                SetSelectedValue(cmb, iconInfos(0).Value)
            End If

        Catch e2 As IO.FileNotFoundException
            ' Only a missing file is handled: the combo is emptied and Nothing is returned. Any
            ' other exception reaches the caller.
            cmb.DataSource = Nothing
            Return Nothing
        End Try

        Return nds
    End Function

    ''' <summary>
    ''' An existing filePath wins and builds column info from the file alone. Otherwise the node is
    ''' looked up: with no prjPath the result is internal info keyed by the node, and with a prjPath
    ''' it is external info for that node. A prjPath whose folder is missing leaves prjNodes
    ''' Nothing, so Nothing is returned.
    ''' </summary>
    Public Function GetOutputColumnInformation(ByVal iconKey As Integer, ByVal varName As String, ByVal prjNodes As clsVdmNodeIfoCollection, ByVal prjPath As String, ByVal filePath As String) As clsColumnInformation
        Dim colInfo As clsColumnInformation = Nothing
        If My.Computer.FileSystem.FileExists(filePath) Then
            colInfo = New clsExternalProjectColumnInformation(ProjectRoot, Nothing, Nothing, filePath)
            Return colInfo
        End If
        If prjNodes Is Nothing Then
            If prjPath Is Nothing Then
                prjNodes = modUtilForForm.Nodes
            ElseIf My.Computer.FileSystem.DirectoryExists(prjPath) Then
                prjNodes = New clsVdmNodeIfoCollection(prjPath)
            End If
        End If
        If Not (prjNodes Is Nothing) Then
            Dim output As clsVdmNodeIfo = prjNodes.GetNodeByKey(iconKey)
            If output IsNot Nothing Then
                If prjPath Is Nothing Then
                    colInfo = New clsInternalProjectColumnInformation(output.Key, varName)
                Else
                    colInfo = New clsExternalProjectColumnInformation(ProjectRoot, output, varName, Nothing)
                End If
            End If
        End If
        Return colInfo
    End Function

    ''' <summary>
    ''' Finds which output of which parent feeds input varName of node iconKey and returns internal
    ''' info for that parent key and output name. Example: node 7 input "data" is connected to
    ''' parent 3; if parent 3 lists node 7 under output "out1" and OutputToChildInput("out1")
    ''' contains "data", the result is (3, "out1"). The first match wins, and no match gives
    ''' Nothing.
    ''' </summary>
    Public Function GetInputColumnInformation(ByVal iconKey As Integer, ByVal varName As String, Optional ByVal tmpNodes As clsVdmNodeIfoCollection = Nothing) As clsColumnInformation
        Dim colInfo As clsColumnInformation = Nothing

        If tmpNodes Is Nothing Then
            tmpNodes = modUtilForForm.Nodes
        End If
        If tmpNodes IsNot Nothing Then
            Dim input As clsVdmNodeIfo = tmpNodes.GetNodeByKey(iconKey)
            Dim childList As ArrayList
            Dim outputList As ArrayList
            Dim parent As clsVdmNodeIfo
            Dim parentEntry As DictionaryEntry
            Dim childEntry As DictionaryEntry
            Dim chs As clsVdmNodeIfo
            ' ParentNodeTable is keyed by input name, so only the parent attached to varName is
            ' searched further.
            For Each parentEntry In input.ParentNodeTable
                If (parentEntry.Key = varName) Then

                    parent = CType(parentEntry.Value, clsVdmNodeIfo)

                    ' ChildNodeTable is keyed by output name; each value is the list of child
                    ' nodes fed by that output.
                    For Each childEntry In parent.ChildNodeTable
                        childList = CType(childEntry.Value, ArrayList)

                        For Each chs In childList
                            outputList = CType(parent.OutputToChildInput(childEntry.Key), ArrayList)


                            ' Both conditions are needed: the child must be this node and the
                            ' output must be wired to this input name, because one parent output
                            ' can feed other inputs or other children.
                            If (chs.Key = iconKey) Then
                                If (outputList.Contains(varName)) Then
                                    colInfo = New clsInternalProjectColumnInformation(parent.Key, CStr(childEntry.Key))
                                    Return colInfo
                                End If
                            End If
                        Next
                    Next
                End If
            Next
        End If

        Return colInfo
    End Function

    ''' <summary>
    ''' Does nothing unless cmbIcon exists, is enabled and has a non-empty selection; cmbVar then
    ''' keeps its old list.
    ''' </summary>
    Public Sub InstallOutputVarNamesToComboBox(ByVal cmbIcon As ComboBox, ByVal cmbVar As ComboBox, Optional ByVal prjNodes As clsVdmNodeIfoCollection = Nothing)
        If prjNodes Is Nothing Then
            prjNodes = modUtilForForm.Nodes
        End If
        Dim nodeKey As String = Nothing

        If cmbIcon IsNot Nothing AndAlso cmbIcon.Enabled Then
            nodeKey = GetSelectedValue(cmbIcon)
            If nodeKey Is Nothing OrElse nodeKey.Length = 0 Then
                nodeKey = Nothing
            End If
        End If

        Dim match As Boolean = False
        Dim selectedVar As String = GetSelectedValue(cmbVar)

        If nodeKey IsNot Nothing Then
            Dim parent As clsVdmNodeIfo = prjNodes.GetNodeByKey(CInt(nodeKey))

            '変数項目によっては下流処理に渡さない
            Dim haveModel As Boolean = parent.HaveModel
            ' The "model" output is left out when the parent node reports HaveModel, so it is not
            ' offered for downstream use.
            Dim tmpList As New ArrayList
            For Each output As String In parent.ChildVars
                If (output = "model" AndAlso haveModel) Then
                    Continue For
                End If
                tmpList.Add(output)
            Next
            Dim V(tmpList.Count - 1) As clsDataSource
            For i As Integer = 0 To tmpList.Count - 1
                ' The previous choice is kept when it is still in the new list; otherwise the
                ' first entry is selected.
                If (Not (selectedVar Is Nothing)) AndAlso (tmpList.Item(i) = selectedVar) Then
                    match = True
                End If
                V(i) = New clsDataSource(CStr(tmpList.Item(i)), tmpList.Item(i))
            Next
            cmbVar.DataSource = V
            If (match AndAlso selectedVar IsNot Nothing) Then
                SetSelectedValue(cmbVar, selectedVar)
            ElseIf V.Length > 0 Then
                cmbVar.SelectedValue = V(0).Value
            End If
        End If

    End Sub
    ''' <summary>
    ''' Lists only the inputs in ParentVars that have an entry in ParentNodeTable, which are the
    ''' connected ones. "model" is skipped when the connected parent has HaveModel. The bound array
    ''' is returned so callers can reuse it.
    ''' </summary>
    Public Function InstallInputVarNamesToComboBox(ByVal iconNode As clsVdmNodeIfo, ByVal cmbVar As ComboBox) As clsDataSource()
        Dim tmpList2 As New ArrayList
        Dim parent As clsVdmNodeIfo
        For Each input As String In iconNode.ParentVars
            If iconNode.ParentNodeTable.ContainsKey(input) Then
                parent = CType(iconNode.ParentNodeTable(input), clsVdmNodeIfo)
                If (input = "model" AndAlso parent.HaveModel) Then
                    Continue For
                End If
                tmpList2.Add(input)
            End If
        Next

        Dim V2(tmpList2.Count - 1) As clsDataSource
        Dim match2 As Boolean = False
        Dim selectedVar2 As String = GetSelectedValue(cmbVar)

        For i As Integer = 0 To tmpList2.Count - 1
            If (Not selectedVar2 Is Nothing) AndAlso (tmpList2.Item(i) = selectedVar2) Then
                match2 = True
            End If
            V2(i) = New clsDataSource(CStr(tmpList2.Item(i)), tmpList2.Item(i))
        Next

        cmbVar.DataSource = V2
        If (match2 AndAlso selectedVar2 IsNot Nothing) Then
            SetSelectedValue(cmbVar, selectedVar2)
        ElseIf V2.Length > 0 Then
            SetSelectedValue(cmbVar, V2(0).Value)
        End If
        Return V2
    End Function
    ''' <summary>
    ''' The file is opened in append mode and closed for each message, so every entry is flushed to
    ''' disk before the call returns.
    ''' </summary>
    Public Sub Log(ByVal msg As Object)
        If LogFilePath Is Nothing Then
            Dim tmpPath As String = getVapCoreTempPath()
            LogFilePath = IO.Path.Combine(tmpPath, "prjVMXGuiApp.log")
        End If
        Using sw As IO.StreamWriter = New IO.StreamWriter(LogFilePath, True, System.Text.Encoding.Default)
            sw.WriteLine(msg.ToString)
            sw.Flush()
        End Using
    End Sub

    ''' <summary>
    ''' Several names share one number, so they compare equal and a Select Case on one also catches
    ''' the others. Enum.ToString on such a value may give any of its names.
    ''' </summary>
    Public Enum NotifyCmd As Integer
        'Active
        OPEN_MENU_GROUP_FORM = 1
        OPEN_MENU_FORM = 2
        OPEN_ICON_FORM = 3
        OPEN_COMMAND_FORM = 4
        OPEN_RESULT_FORM = 5
        OPEN_IMPORT_FORM = 6
        OPEN_EXPORT_FORM = 7
        OPEN_PARAM_FORM = 8
        OPEN_CACHE_FORM = 9
        OPEN_MENU_DETAIL_FORM = 10
        'Return
        RESTORE_TO_COMMAND = 11
        RESTORE_FROM_MENU_DETAIL = 12
        ADD_MENU_GROUP = 101
        ADD_MENU = 102
        ADD_ICON = 103
        INSTALL_MENU = 151
        SELECT_MENU = 201
        SELECT_ICON = 202
        SET_MENU_TITLE = 301
        GET_SIBLING_MENU = 351
        GET_MENU = 352
        SET_CONFIGURED = 371
        CLEAR_CONFIGURED = 372
        CHECK_CONFIGURED = 373
        CHANGE_ALIAS_NAME = 381
        DELETE_MENU = 401
        CLEAR_MENU = 402
        UNINSTALL_RESULT = 411
        UNINSTALL_IMPORT = 412
        UNINSTALL_EXPORT = 413
        UNINSTALL_PARAM = 414
        UNINSTALL_CACHE = 415
        UNINSTALL_MENU = 451
        QUIT = 500
        ' Names under which senders and handlers meet the commands above
        OPEN_RESULT_CONF_FORM = 5
        DISP_RESULT = 5
        OPEN_IMPORT_PANE = 6
        OPEN_IMPORT_CONF_FORM = 6
        DISP_IMPORT = 6
        OPEN_EXPORT_PANE = 7
        OPEN_EXPORT_CONF_FORM = 7
        DISP_EXPORT = 7
        OPEN_PARAM_PANE = 8
        OPEN_PARAM_CONF_FORM = 8
        DISP_PARAM = 8
        OPEN_CACHE_PANE = 9
        OPEN_CACHE_CONF_FORM = 9
        DISP_CACHE = 9
        RESTORE_COMMAND_FORM = 11
        RESTORE_MENU_FORM = 12
        REGIST_MENUGROUP_NODE = 101
        REGIST_MENU_NODE = 151
        CHANGE_TITLE = 301
        REQUEST_PARAM_ENTRY = 301
        GROUP_MENU_GET_MENU_LIST = 351
        MENU_GET_INFORMATION = 352
        SET_MARK_MENUGROUP_FORM = 371
        RELEASE_MARK_MENUGROUP_FORM = 372
        CHANGE_ICON_NAME = 381
        REMOVE_RESULT = 411
        REMOVE_IMPORT = 412
        REMOVE_EXPORT = 413
        REMOVE_PARAM = 414
        REMOVE_CACHE = 415
        APP_EXIT = 500
        ' frmTree removes the named child node of the key under these names
        REGIST_RESULT_NODE = 411
        REGIST_IMPORT_NODE = 412
        REGIST_EXPORT_NODE = 413
        REGIST_PARAM_NODE = 414
        REGIST_CACHE_NODE = 415
        REGIST_DETAIL_NODE = 451
        ' Commands of their own
        OPEN_DIALOG = 601
        SET_ARG = 602
        SET_MENU = 603
        LOAD_MENU = 604
        SET_MENU_ICON = 605
        CHANGE_MENU_NAME = 606
        REGIST_MENUGROUP = 607
        REGIST_RELATION_ALL = 608
        REGIST_MENU = 609
        REGIST_RELATION_MENUGROUP = 610
        REGIST_RELATION_ICON = 611
        SELECT_CURRENT_MENUGROUP_NODE = 612
        REGIST_ICON = 613
        REGIST_SINGLEICON = 614
        REGIST_RESULT_ICON = 615
        REGIST_RELATION_SINGLEICON = 616
        REGIST_RELATION_VARIABLE = 617
        REGIST_VARIABLE = 618
    End Enum

    ''' <summary>
    ''' RESULT to CACHE run 1 to 5 in the same order as the form commands 5 to 9 and the uninstall
    ''' commands 411 to 415 in NotifyCmd.
    ''' </summary>
    Public Enum CmdType As Integer
        'コマンド種別
        RESULT = 1
        IMPORT = 2
        EXPORT = 3
        PARAM = 4
        CACHE = 5
    End Enum

    ''' <summary>
    ''' Goes through My.Application.Log, so where the entry lands depends on the listeners in the
    ''' application configuration.
    ''' </summary>
    Public Sub SysLog(ByVal msg As Object)
        My.Application.Log.WriteEntry(msg.ToString())
    End Sub

    ''' <summary>
    ''' Splits at the last "\" only. "C:\a\b.txt" gives {"C:\a", "b.txt"}, "C:\a\" gives {"C:\a",
    ''' ""}, and a path with no backslash gives {"", path}. A "/" is not treated as a separator.
    ''' </summary>
    Public Function SplitPath(ByVal path As String) As String()
        Dim splittedPath As String() = Split(path, "\")
        Dim result() As String = New String(1) {}
        If splittedPath.Length > 1 Then
            result(1) = splittedPath(splittedPath.Length - 1) 'File Name
            Dim dirPath(splittedPath.Length - 2) As String
            Array.Copy(splittedPath, dirPath, splittedPath.Length - 1)
            result(0) = Join(dirPath, "\") 'Full path of parent folder.
        Else
            result(0) = ""
            result(1) = path
        End If
        Return result
    End Function


    Public Enum VMSColType As Integer
        TString = 1
        TInteger = 2
        TDouble = 3
    End Enum

    Public Enum ColumnStatus As Integer
        OK = 0
        ChangeNCol = 1
        ChangeColName = 2
        NotReady = 3
    End Enum

    ''' <summary>
    ''' value of combo-box corresponds to value property of clsDataSource.
    ''' </summary>
    Public Sub SetSelectedValue(ByVal combo As ComboBox, ByVal value As String, Optional ByVal force As Boolean = True)
        ' Enabled is forced on during the change and restored in Finally, even when an early Exit
        ' Sub leaves the method.
        Dim save As Boolean = combo.Enabled
        Try
            combo.Enabled = True

            Dim srcList As clsDataSource() = TryCast(combo.DataSource, clsDataSource())
            If srcList Is Nothing Then
                For i As Integer = 0 To combo.Items.Count - 1
                    ' Without a clsDataSource array, items are matched by late-bound "=" against
                    ' value and the first equal item is selected. With no match, force (True by
                    ' default) or an empty list puts value into Text; otherwise the first item is
                    ' selected.
                    If combo.Items.Item(i) = value Then
                        combo.SelectedIndex = i
                        Exit Sub
                    End If
                Next
                If force Or (combo.Items.Count = 0) Then
                    combo.Text = value
                ElseIf combo.Items.Count > 0 Then
                    combo.SelectedIndex = 0
                End If
            Else
                ' With a clsDataSource array, binding is tried first. If it finds nothing, the
                ' list is scanned by Value, the item is selected and its Display is shown.
                combo.SelectedValue = value
                If combo.SelectedValue Is Nothing Then
                    For i As Integer = 0 To srcList.Length - 1
                        If srcList(i).Value = value Then
                            combo.SelectedItem = srcList(i)
                            If combo.SelectedIndex > -1 Then
                                combo.Text = CStr(srcList(i).Display)
                                Exit Sub
                            End If
                            ' A match whose selection did not take (index still -1) leaves the
                            ' loop and falls through to the force fallback below.
                            Exit For
                        End If
                    Next
                    If force Or (srcList.Length = 0) Then
                        combo.Text = value
                    ElseIf srcList.Length > 0 Then
                        combo.SelectedValue = srcList(0).Value
                    End If
                End If
            End If
        Finally
            combo.Enabled = save
        End Try
    End Sub

    ''' <summary>
    ''' value of combo-box corresponds to value property of clsDataSource.
    ''' </summary>
    Public Function GetSelectedValue(ByVal combo As ComboBox) As String
        ' Resolution order: SelectedValue, then the selected item or typed Text for plain lists.
        ' For clsDataSource lists it is SelectedItem.Value, then the list entry at SelectedIndex,
        ' then a Display equal to Text, then raw Text. Example: with no selection and Text
        ' "Sales(csvin)" shown for value "3", the result is "3".
        Dim save As Boolean = combo.Enabled
        Try
            If combo.SelectedValue IsNot Nothing Then
                Return CStr(combo.SelectedValue)
            Else
                ' CType rather than TryCast, so a DataSource of any other non-Nothing type raises
                ' InvalidCastException here.
                Dim srcList() As clsDataSource = CType(combo.DataSource, clsDataSource())
                If srcList Is Nothing Then
                    If combo.SelectedIndex > -1 Then
                        Return CStr(combo.Items.Item(combo.SelectedIndex))
                    Else
                        Return combo.Text
                    End If
                Else
                    If combo.SelectedItem IsNot Nothing Then
                        Return combo.SelectedItem.Value()
                    ElseIf combo.SelectedIndex > -1 Then
                        Return srcList(combo.SelectedIndex).Value
                    Else
                        For i As Integer = 0 To srcList.Length - 1
                            If srcList(i).Display = combo.Text Then
                                Return srcList(i).Value
                            End If
                        Next
                        Return combo.Text
                    End If
                End If
            End If
        Finally
            combo.Enabled = save
        End Try
    End Function

    ''' <summary>
    ''' "a=1;b=2;" with sep1 ";" and sep2 "=" gives {a:"1", b:"2"}. Parsing stops at the first empty
    ''' piece, so "a=1;;b=2" keeps only a. A piece without sep2 raises IndexOutOfRangeException, and
    ''' a repeated key makes Hashtable.Add throw ArgumentException.
    ''' </summary>
    Public Function SplitToHashTable(ByVal src As String, ByVal sep1 As String, ByVal sep2 As String, Optional ByVal valueProc As ValueProc = Nothing, Optional ByVal keyProc As ValueProc = Nothing) As Hashtable
        Dim H As New Hashtable
        Dim S() As String = Split(src, sep1)
        For i As Integer = 0 To S.Length - 1
            If S(i) = "" Then
                Exit For
            End If
            Dim T() As String = Split(S(i), sep2)
            If (valueProc Is Nothing) Then
                ' Key and value are trimmed only on this path; with valueProc the raw key and the
                ' raw value text are used.
                H.Add(T(0).Trim, T(1).Trim())
            Else
                H.Add(T(0), valueProc(T(1)))
            End If
        Next
        Return H
    End Function
    ''' <summary>
    ''' Converts one value string to the object stored in the table.
    ''' </summary>
    Public Delegate Function ValueProc(ByVal value As String) As Object

    '============================================================================
    '   機能： 指定キー、値を元にパス情報を返す
    '   注意： 　
    '   返値： レジストリの値
    '============================================================================
    Public Function ReadRegistory(ByVal keyName As String, ByVal valueName As String) As String
        ' Opens the key read-only under HKEY_LOCAL_MACHINE. In a 32-bit process on 64-bit Windows,
        ' Windows redirects the lookup to the WOW6432Node view.
        Dim rootKey As Microsoft.Win32.RegistryKey
        Dim path As String = Nothing

        If keyName IsNot Nothing Then
            'HKEY_LOCAL_MACHINEにあるキーを開く
            rootKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keyName)
            ' A missing key and a missing value both give Nothing, since GetValue returns Nothing
            ' for an absent value.
            If rootKey Is Nothing Then
                path = Nothing
            Else
                '値の取得
                path = CStr(rootKey.GetValue(valueName))
                '閉じる
                rootKey.Close()
            End If
        End If
        Return path
    End Function

    '============================================================================
    '   機能： VAPルートディレクトリを返す
    '   注意： 　
    '   返値： VAPルートディレクトリ
    '============================================================================
    Public Function GetVAPRootDir() As String
        ' Returns "" until initApp has found a local root.
        Return VAPRoot
    End Function

    '============================================================================
    '   機能： VAPインストールユーザー名を返す
    '   注意： 　
    '   返値： VAPインストールユーザー名
    '============================================================================
    Public Function GetVAPInstallUser() As String
        ' Reads UNAME from the key initApp chose, so it returns Nothing before initApp runs or
        ' when no key qualified.
        Dim userName As String
        userName = ReadRegistory(VAPRegRoot, "UNAME")

        If userName Is Nothing Then
            userName = Nothing
        End If
        Return userName
    End Function

    ''' <summary>
    ''' Returns "" until initApp has found a server root whose folder differs from VAPRoot.
    ''' </summary>
    Public Function GetVAPServerRootDir() As String
        Return VAPServerRoot
    End Function

    ''' <summary>
    ''' Looks first beside the project folder (the parent of ProjectRoot), then in Users\&lt;login
    ''' name&gt; under VAPRoot. It returns Nothing when neither file exists. Any exception is logged
    ''' with the last path tried and also gives Nothing.
    ''' </summary>
    Public Function GetDataGraphViewPrefPath() As String

        Dim prefPath As String = ""
        Dim prefProjectPath As String
        Dim prefUsersPath As String
        Try
            prefProjectPath = My.Computer.FileSystem.GetParentPath(ProjectRoot)
            prefPath = prefProjectPath + "\DataGraphViewPref.txt"

            If My.Computer.FileSystem.FileExists(prefPath) Then
                Return prefPath
            End If

            prefUsersPath = GetVAPRootDir() + "\Users\" + Environment.UserName
            prefPath = prefUsersPath + "\DataGraphViewPref.txt"

            If My.Computer.FileSystem.FileExists(prefPath) Then
                Return prefPath
            End If

            Return Nothing
        Catch e As Exception
            Log(e.ToString() + ":" + prefPath)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns each cumulative prefix: "a\b\c" gives {"a", "a\b", "a\b\c"}. Prefixes are always
    ''' joined with "\", whatever sep is, so "a/b" with sep "/" gives {"a", "a\b"}.
    ''' </summary>
    Public Function splitStepPath(ByVal path As String, Optional ByVal sep As String = "\") As String()
        Dim arr As ArrayList = New ArrayList
        Dim outputPath As String
        Dim splittedPath As String() = Split(path, sep)
        For i As Integer = 0 To splittedPath.Length - 1
            outputPath = splittedPath(i)
            If i > 0 Then
                Dim parentPath As String = arr.Item(i - 1)
                arr.Add(parentPath + "\" + outputPath)
            Else
                arr.Add(outputPath)
            End If
        Next

        Dim result(arr.Count - 1) As String
        For j As Integer = 0 To arr.Count - 1
            result(j) = arr.Item(j)
        Next

        Return result
    End Function

    ''' <summary>
    ''' ByRef: the caller's variable is replaced, for example "my_file-name x" becomes
    ''' "my.file.name.x".
    ''' </summary>
    Public Sub underBarAndSpaceCut(ByRef str As String)

        str = Replace(str, "_", ".")
        str = Replace(str, " ", ".")
        str = Replace(str, "-", ".")

    End Sub

    ''' <summary>
    ''' Turns every "." in the file name into "*" and returns the first file that matches in the
    ''' same folder. Example: "my.file.csv" becomes the pattern "my*file*csv", which also matches
    ''' "my_file.csv". A Nothing path or no match gives Nothing.
    ''' </summary>
    Public Function fazzyMatchFile(ByVal path As String) As String
        Dim ret As String = Nothing

        Dim nm As String
        Dim basePath As String

        If path Is Nothing Then
            basePath = Nothing
            GoTo FINISH
        End If

        basePath = IO.Path.GetDirectoryName(path)
        nm = IO.Path.GetFileName(path)

        nm = Replace(nm, ".", "*")

        ' GetFiles raises an exception if the folder does not exist. The order of hits is not
        ' defined, so with several matches any one may be returned.
        For Each hit As String In My.Computer.FileSystem.GetFiles(basePath, FileIO.SearchOption.SearchTopLevelOnly, nm)
            ret = hit
            GoTo FINISH
        Next

FINISH:

        Return ret
    End Function

End Module
