Public Class dlgDataExport
    Public Shared InitialPath As String = ""
    ''' <summary>
    ''' A non-empty path keeps its last segment under the new base, e.g. "C:\old\proj1" with base
    ''' "D:\data" becomes "D:\data\proj1".
    ''' </summary>
    Private Sub setInitialPathByPkgID(ByVal pkgID As String)
        InitialPath = getInitialPath(pkgID)
        If (txtExportFolder.Text.Length = 0) Then
            txtExportFolder.Text = InitialPath + "\" + mPrj
        Else
            txtExportFolder.Text = InitialPath + "\" + IO.Path.GetFileName(txtExportFolder.Text)
        End If
    End Sub
    ''' <summary>
    ''' mVmsObj must be set before getPrjName, and mPrj before setInitialPathByPkgID, which uses it
    ''' when the text box is empty.
    ''' </summary>
    Public Sub New(ByVal vmsObj As Object, ByVal save As SaveProc)

        InitializeComponent()
        mVmsObj = vmsObj
        mSave = save

        mPrj = getPrjName()

        Me.cmbPkgSelect.Items.Clear()
        For Each key As String In modUtilForForm.getPkgIDList()
            cmbPkgSelect.Items.Add(key)
        Next
        ' Selecting an item can raise SelectedIndexChanged, which recomputes the path; mPrj is
        ' already set by then.
        cmbPkgSelect.SelectedItem = "vapws"
        Me.MaximizeBox = False
        setInitialPathByPkgID("vapws")
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
    End Sub
    ''' <summary>
    ''' Tries the requested package, then the fallbacks, reading VAPDATA_PATH from each package's
    ''' ini with a default under the server root; it stops at the first existing folder, and if none
    ''' exist it returns the last candidate.
    ''' </summary>
    Private Function getInitialPath(Optional ByVal pkgID As String = "vapws") As String
        Dim pkgIDs() As String = {pkgID, "vapws", "vaps", "vap"}
        Dim ret As String = Nothing

        For Each id In pkgIDs
            ret = modUtilForForm.GetIniValue("DEFAULT", "VAPDATA_PATH", modUtilForForm.GetVAPServerRootDir() + "\vapdata\" + id, modUtilForForm.getVapIni(id))
            If My.Computer.FileSystem.DirectoryExists(ret) Then
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Calls the late-bound object; only a COMException is caught and reported, leaving the name
    ''' empty, while other exceptions propagate.
    ''' </summary>
    Private Function getPrjName() As String
        Dim prj As String = ""

        Try
            Call modUtilForForm.Log("Call:getPrjPath()")
            prj = mVmsObj.getPrjPath()
            prj = IO.Path.GetFileNameWithoutExtension(prj)
        Catch ex As System.Runtime.InteropServices.COMException
            MsgBox("getPrjPath:" + ex.Message)
            Call modUtilForForm.Log("getPrjPath:" + ex.ToString)
        End Try
        Return prj
    End Function
    Private Sub exportData(ByVal path As String)

        Try
            Call modUtilForForm.Log("Call:mnuPrjFlowExportIcon(" + path + ")")

            ' Only the parent folder must exist; path itself is the export target.
            Dim dirPath As String = My.Computer.FileSystem.GetParentPath(path)

            If My.Computer.FileSystem.DirectoryExists(dirPath) Then
                ' The clipboard's text is read before the export and written back afterwards;
                ' errors on either side are ignored.
                Dim text As String = ""
                Try
                    text = Clipboard.GetText()
                Catch ex As Exception

                End Try
                mVmsObj.mnuPrjFlowExportIcon(path)
                Try
                    Clipboard.SetText(text)
                Catch ex As Exception

                End Try
            Else
                MsgBox("保存先のフォルダが存在しません。", , "Web分析メニュー設定")
                Call modUtilForForm.Log("保存先のフォルダが存在しません。" + dirPath)
            End If

        Catch ex As Exception
            MsgBox("mnuPrjFlowExportIcon:" + ex.Message)
            Call modUtilForForm.Log("mnuPrjFlowExportIcon:" + ex.ToString)
        End Try

    End Sub
    Private mVmsObj As Object
    Private mPrj As String
    Public Delegate Sub SaveProc()
    Private mSave As SaveProc
    ''' <summary>
    ''' The save callback runs before the export, and the dialog closes with OK even if the export
    ''' failed.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
        mSave.Invoke()
        exportData(txtExportFolder.Text)
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnSelectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFolder.Click
        Dim prevPath As String = txtExportFolder.Text
        Dim rtn As DialogResult

        ' Without an existing parent folder, the dialog's initial directory becomes the string
        ' "0".
        If Len(prevPath) > 0 Then
            Dim parentPath As String = My.Computer.FileSystem.GetParentPath(prevPath)
            If Len(parentPath) = 0 OrElse My.Computer.FileSystem.DirectoryExists(parentPath) = False Then
                prevPath = CStr(0)
            Else
                prevPath = parentPath
            End If
        Else
            prevPath = CStr(0)
        End If

        Me.SaveFileDialog1.Title = "エクスポート先を選択してください"
        Me.SaveFileDialog1.InitialDirectory = prevPath
        Me.SaveFileDialog1.Filter = _
            "Folder(*)|*"
        Me.SaveFileDialog1.FilterIndex = 1
        Me.SaveFileDialog1.FileName = mPrj
        Me.SaveFileDialog1.OverwritePrompt = True

        rtn = SaveFileDialog1.ShowDialog()
        If rtn = Windows.Forms.DialogResult.OK Then
            ' The chosen name is used directly as the export path.
            txtExportFolder.Text = SaveFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Changing the package re-derives the base folder for the current path.
    ''' </summary>
    Private Sub cmbPkgSelect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPkgSelect.SelectedIndexChanged
        setInitialPathByPkgID(CStr(cmbPkgSelect.SelectedItem))
    End Sub
End Class
