' Reads a text file of key=value lines and turns its sheet entries into graph sizes in pixels for
' one variable. Load must run before GetGraphSize, because both GetGraphSize and
' GetVarnameToSheetMap walk mKeysList and mValueList, which only Load creates. GetGraphSize first
' asks GetVarnameToSheetMap which sheets belong to the variable, then collects their size, unit
' and dpi entries and converts each size.
Imports System.IO
Public Class GraphIfoParser

    Private mGraphIfo As String
    ''' <summary>
    ''' mKeysList and mValueList are parallel: entry i of each comes from the same file line.
    ''' </summary>
    Private mResult As ArrayList
    Private mKeysList As ArrayList
    Private mValueList As ArrayList
    ''' <summary>
    ''' Variable names used to decide which half of a "data" value is the variable name.
    ''' </summary>
    Private mVarnameList As ArrayList

    Sub New(ByVal graphIfoPath As String, ByVal vars As ArrayList)
        mGraphIfo = graphIfoPath
        mVarnameList = vars
    End Sub

    ''' <summary>
    ''' Calling Load again discards earlier entries; a missing file leaves both lists empty.
    ''' </summary>
    Public Sub Load()
        mKeysList = New ArrayList()
        mValueList = New ArrayList()

        Dim path As String = mGraphIfo
        If My.Computer.FileSystem.FileExists(path) Then
            Using sr As StreamReader = New StreamReader(path, System.Text.Encoding.Default)
                While sr.EndOfStream = False
                    Dim s As String = sr.ReadLine
                    s = s.Trim
                    If Not s.StartsWith("##") Then
                        Dim k As String
                        Dim v As String
                        Dim buff As String() = s.Split("="c)
                        ' Only the first two '=' pieces are kept, so "a=b=c" stores value "b";
                        ' lines without '=' are dropped.
                        If buff.Length >= 2 Then
                            k = buff(0)
                            v = buff(1)

                            ' The key is stored split on '.', e.g. "sheet1.size" becomes
                            ' {"sheet1","size"}.
                            mKeysList.Add(Split(k, "."))
                            mValueList.Add(v)
                        End If
                    End If
                End While
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Returns {sheet, width, height} string arrays in pixels for the sheets mapped to varname, or
    ''' an empty list for an unknown name.
    ''' </summary>
    Public Function GetGraphSize(ByVal varname As String) As ArrayList
        Dim result As New ArrayList
        Dim comb As String()
        Dim dpiPerSheetMap As New Hashtable    ' key:sheet, value:dpi of the sheet
        Dim sheetName As String
        Dim sheets As ArrayList
        Dim v As String
        Dim m As String
        Dim unitPerSheetMap As New Hashtable   ' key:sheet, value:unit of the sheet
        Dim x As Double
        Dim y As Double
        Dim i As Integer
        Dim sheetDpi As Integer
        Dim key As String()
        Dim varNameToSheetMap As Hashtable = Me.GetVarnameToSheetMap
        If varNameToSheetMap.ContainsKey(varname) Then
            sheets = CType(varNameToSheetMap(varname), ArrayList)
        Else
            sheets = New ArrayList()
        End If

        For i = 0 To mKeysList.Count - 1
            key = CType(mKeysList(i), String())
            v = CStr(mValueList(i))
            If key.Length = 2 Then
                If key(0).StartsWith("sheet") Then
                    sheetName = key(0)
                    ' Sizes are kept only for this variable's sheets, but unit and dpi are
                    ' recorded for every sheet.
                    If key(1) = "size" AndAlso sheets.Contains(sheetName) Then
                        Dim buff As String() = Split(v, ",")
                        x = CDbl(buff(0))
                        y = CDbl(buff(1))
                        ' Values are rounded to integers before unit conversion, e.g. "2.6,3.2"
                        ' becomes 3 and 3.
                        Dim w As String = CStr(CInt(x))
                        Dim h As String = CStr(CInt(y))
                        comb = New String() {sheetName, w, h}
                        result.Add(comb)
                    ElseIf key(1) = "unit" Then
                        ' Hashtable.Add throws if the same sheet has a second unit or dpi line.
                        unitPerSheetMap.Add(sheetName, v)
                    ElseIf key(1) = "dpi" Then
                        dpiPerSheetMap.Add(sheetName, v)
                    End If
                End If
            End If
        Next

        ' A second pass is needed because unit and dpi lines may follow the size line in the file.
        For Each comb In result
            sheetName = comb(0)
            x = CDbl(comb(1))
            y = CDbl(comb(2))

            If dpiPerSheetMap.Contains(sheetName) Then
                sheetDpi = CInt(dpiPerSheetMap(sheetName))
            Else
                sheetDpi = modUtilForForm.DPI
            End If

            If unitPerSheetMap.Contains(sheetName) Then
                m = CStr(unitPerSheetMap(sheetName))
                ' An unrecognised unit leaves the numbers unconverted; "mm" is divided by 10 to
                ' reach cm first.
                Select Case m
                    Case "inch"
                        x *= sheetDpi
                        y *= sheetDpi
                    Case "cm"
                        x = (x / INCH2CM) * sheetDpi
                        y = (y / INCH2CM) * sheetDpi
                    Case "mm"
                        x = ((x / 10.0) / INCH2CM) * sheetDpi
                        y = ((y / 10.0) / INCH2CM) * sheetDpi
                End Select
            Else
                ' With no unit given, sizes are treated as inches, e.g. 3 at 96 dpi gives 288.
                x *= sheetDpi
                y *= sheetDpi
            End If

            ' The arrays are updated in place, so the list already returned holds pixel values.
            comb(1) = CStr(x)
            comb(2) = CStr(y)
        Next

        Return result
    End Function

    ' Description:
    '   1) some sheets does not have "data" 
    '   2) sheets which has the same varname does not directly follows
    Private Function GetVarnameToSheetMap() As Hashtable
        Dim result As New Hashtable    ' key:varname, value:list of sheet
        Dim varnamesPerSheet As New ArrayList
        Dim varname As String
        Dim sheetKey As String
        Dim sheet As String
        Dim key As String()
        Dim value As String
        Dim sheets As ArrayList = New ArrayList
        For i = 0 To mKeysList.Count - 1
            key = CType(mKeysList(i), String())
            value = CStr(mValueList(i))
            sheetKey = key(0)
            If sheetKey.StartsWith("sheet") Then
                sheet = sheetKey
                sheetKey = key(key.Length - 1)
                If sheetKey.EndsWith("data") Then
                    ' The value is split at the first '-' only; if the left part is a known
                    ' variable it is used, otherwise the right part, e.g. "temp-x" with "temp"
                    ' listed gives "temp".
                    Dim buff As String() = Split(value, "-", 2)
                    If buff.Length = 2 Then
                        If mVarnameList.Contains(buff(0)) Then
                            varnamesPerSheet.Add(New String() {sheet, buff(0)})
                        Else
                            varnamesPerSheet.Add(New String() {sheet, buff(1)})
                        End If
                    End If
                End If
            End If
        Next

        ' Reversing means that, with the shared sheets list, each sheet is bound only to the
        ' variable of its last data line in the file.
        varnamesPerSheet.Reverse()
        For j = 0 To varnamesPerSheet.Count - 1
            sheet = varnamesPerSheet(j)(0)
            varname = varnamesPerSheet(j)(1)

            ' bonding varname to list of sheets
            If result.ContainsKey(varname) = False Then
                ' A variable whose sheets were all claimed earlier still gets an empty list.
                result.Add(varname, New ArrayList())
            End If

            If CType(result(varname), ArrayList).Contains(sheet) = False AndAlso sheets.Contains(sheet) = False Then
                CType(result(varname), ArrayList).Add(sheet)
                sheets.Add(sheet)
            End If
        Next

        Return result
    End Function
End Class
