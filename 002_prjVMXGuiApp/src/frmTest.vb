''' <summary>
''' Form for manually invoking methods by name on the object passed to the constructor, with each
''' step logged in a text box. The user picks a method name in a combo box that the Load handler
''' fills, and enters its arguments in two text boxes. run_Click dispatches the call, and any string
''' result is written into the file-path box. readFile_Click then loads that file's text into the
''' result box, so the two buttons are meant to be used in that order.
''' </summary>
Public Class frmTest

    ''' <summary>
    ''' Declared As Object, so every call below is late-bound: a missing method or a wrong argument
    ''' type fails only at run time, and run_Click's Catch reports it.
    ''' </summary>
    Dim mVmsObj As Object

    Dim m_ifoPath As String
    Dim m_rootPath As String

    Public Sub writeLog(ByVal msg As String)
        ' Rebuilds the whole log text on each call, appending the message followed by CR LF.
        Me.log.Text = Me.log.Text & msg & vbCrLf

    End Sub

    Public Sub New(ByVal vmsObj As Object, ByVal rootPath As String, ByVal ifoPath As String)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.mVmsObj = vmsObj
        Me.m_ifoPath = ifoPath
        Me.m_rootPath = rootPath
    End Sub

    Private Sub run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles run.Click
        Me.writeLog("run_Click")
        Dim fname As String
        Dim resultStr As String = Nothing
        ' Trimmed so that stray spaces typed around a name still match a Case.
        fname = Me.funcname.Text.Trim()

        Me.writeLog("funcname: '" & fname & "'")
        Try
            Select Case fname  'Do SELECT CASE
                Case "startBlink"
                    Me.writeLog("run startBlink")
                    ' CInt throws on empty or non-numeric arg1 text; the Catch below logs the
                    ' message and nothing is called.
                    Me.mVmsObj.startBlink(CInt(Me.arg1.Text))
                Case "stopBlink"
                    Me.writeLog("run stopBlink")
                    Me.mVmsObj.stopBlink(CInt(Me.arg1.Text))
                Case "getAllMyParentList"
                    Me.writeLog("run getAllMyParentList")
                    resultStr = Me.mVmsObj.getAllMyParentList(CInt(Me.arg1.Text))
                Case "getDataColInfomation"
                    Me.writeLog("run getDataColInfomation")
                    resultStr = Me.mVmsObj.getDataColInfomation(CInt(Me.arg1.Text), Me.arg2.Text)
                Case "changeArrowColorForVMX"
                    Me.writeLog("run changeArrowColorForVMX")
                    Me.mVmsObj.changeArrowColorForVMX(CInt(Me.arg1.Text), CInt(Me.arg2.Text))
                Case "reDrawAllArrow"
                    Me.writeLog("run reDrawAllArrow")
                    Me.mVmsObj.reDrawAllArrow()
                Case "makeListOfIconName"
                    Me.writeLog("run makeListOfIconName")
                    Me.mVmsObj.makeListOfIconName()
                Case "makeListOfSysProcCallSpec"
                    Me.writeLog("run makeListOfSysProcCallSpec")
                    Me.mVmsObj.makeListOfSysProcCallSpec(Me.m_rootPath)
                Case "makeListOfIconLinkInfo"
                    Me.writeLog("run makeListOfLinkInfo")
                    Me.mVmsObj.makeListOfIconLinkInfo(Me.m_rootPath)

                ' An unrecognised name does nothing beyond the log line written above.
                Case Else

            End Select
            ' Only getAllMyParentList and getDataColInfomation assign resultStr; a Nothing result
            ' leaves the previous path in place.
            If resultStr IsNot Nothing Then
                Me.filePath.Text = resultStr
            End If

        Catch ex As Exception
            Me.writeLog(ex.Message)

        End Try

    End Sub

    Private Sub readFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles readFile.Click
        Dim df As String
        ' An empty path or a file that does not exist leaves the result box unchanged, with no
        ' message.
        If Me.filePath.Text.Length > 0 Then
            Dim fe As Boolean
            df = Me.filePath.Text
            fe = My.Computer.FileSystem.FileExists(df)
            If fe Then
                Dim result As String = My.Computer.FileSystem.ReadAllText(df, System.Text.Encoding.Default)
                Me.result.Text = result
            End If
        End If

    End Sub

    Private Sub frmTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Seeded with the constructor's ifoPath so that readFile works before any method is run.
        Me.filePath.Text = Me.m_ifoPath
        Me.funcname.Items.Add("startBlink")
        Me.funcname.Items.Add("stopBlink")
        Me.funcname.Items.Add("getAllMyParentList")
        Me.funcname.Items.Add("getDataColInfomation")
        Me.funcname.Items.Add("changeArrowColorForVMX")
        Me.funcname.Items.Add("reDrawAllArrow")
        Me.funcname.Items.Add("makeListOfIconName")
        Me.funcname.Items.Add("makeListOfSysProcCallSpec")
        Me.funcname.Items.Add("makeListOfIconLinkInfo")
    End Sub
End Class
