' Lets the user choose an import source: an uploaded file, a file path on the server, or a
' variable of another icon in this project or another project folder. Each radio button sets
' flags, and toggleControlEnable turns those flags into which inputs are enabled. GetMement reads
' the controls into a clsImport command and checks it for the chosen mode. SetMement does the
' reverse: it restores the controls from a command, reloads the icon list from the project folder
' and reselects the icon and variable. Observers attached through Attach receive a restore
' notification when Cancel is pressed.
Imports prjVMXGuiApp.modUtilForForm

Public Class frmImport
    Implements IObservable
    Implements IOriginator
    Implements IForm
    ''' <summary>
    ''' Holds the TopPanel's child controls as they were when the constructor ran.
    ''' </summary>
    Public controllist() As Control

    ''' <summary>
    ''' Holds the tree path split on "\" by the TreeName and TreeKey setters. Cancel needs both
    ''' arrays to be set beforehand, which SetMement does.
    ''' </summary>
    Private mLastNames() As String
    Private mLastKeys() As String

    Private observable As clsObservable

    ''' <summary>
    ''' Only one of these source flags is True after each radio event. mFlgOtherIcon is not set in
    ''' the constructor, so it starts as False.
    ''' </summary>
    Private mFlgUpload As Boolean
    Private mFlgServerFile As Boolean
    Private mFlgOtherIcon As Boolean

    Private mFlgThisProject As Boolean
    Private mFlgOtherProject As Boolean

    ''' <summary>
    ''' Icon nodes loaded from txtServerPrjFolderPath. Nothing means no list is loaded, so the icon
    ''' and variable lookups are skipped.
    ''' </summary>
    Private mOtherPrjNodes As clsVdmNodeIfoCollection


    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' The array is sized to the panel's control count so CopyTo can fill it from index 0.
        ReDim controllist(Me.Controls("TopPanel").Controls.Count - 1)
        Me.Controls("TopPanel").Controls.CopyTo(controllist, 0)

        ' All five radios share one handler, which tells them apart by control Name.
        AddHandler radioUpload.CheckedChanged, AddressOf Radio_CheckedChanged
        AddHandler radioFileOnServer.CheckedChanged, AddressOf Radio_CheckedChanged
        AddHandler radioAnotherIcon.CheckedChanged, AddressOf Radio_CheckedChanged
        AddHandler radioThisPrj.CheckedChanged, AddressOf Radio_CheckedChanged
        AddHandler radioAnotherPrj.CheckedChanged, AddressOf Radio_CheckedChanged

        AddHandler btnCancel.Click, AddressOf cancelButton_Click

        observable = New clsObservable(Me)
        observable.isNotifyMode = True

        ' These defaults match upload mode, so the next toggleControlEnable call disables the
        ' server path and every other-icon control.
        mFlgUpload = True
        mFlgServerFile = False
        mFlgThisProject = True
        mFlgOtherProject = False
        mOtherPrjNodes = Nothing

        toggleControlEnable()
        cmbIconName.ValueMember = "Value"
        cmbIconName.DisplayMember = "Display"
        cmbVarName.ValueMember = "Value"
        cmbVarName.DisplayMember = "Display"

        ' Checking this radio raises Radio_CheckedChanged, which sets the project flags and
        ' recomputes enablement.
        radioThisPrj.Checked = True


    End Sub
    ''' <summary>
    ''' The source radios (upload, server file, another icon) and the project radios (this, another)
    ''' update separate flag sets. The flags depend only on which radio raised the event.
    ''' </summary>
    Private Sub Radio_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As RadioButton = CType(sender, RadioButton)
        Select Case obj.Name
            Case radioUpload.Name
                mFlgUpload = True
                mFlgServerFile = False
                mFlgOtherIcon = False
            Case radioFileOnServer.Name
                mFlgUpload = False
                mFlgServerFile = True
                mFlgOtherIcon = False
            Case radioAnotherIcon.Name
                mFlgUpload = False
                mFlgServerFile = False
                mFlgOtherIcon = True
            Case radioThisPrj.Name
                mFlgThisProject = True
                mFlgOtherProject = False
            Case radioAnotherPrj.Name
                mFlgThisProject = False
                mFlgOtherProject = True
        End Select

        toggleControlEnable()

    End Sub
    ''' <summary>
    ''' The server path and its browse button are enabled only in server-file mode. The project
    ''' radios and both combos are enabled only in other-icon mode. The folder path is enabled only
    ''' when the other-project flag is also set.
    ''' </summary>
    Private Sub toggleControlEnable()
        If mFlgServerFile Then
            txtServerFilePath.Enabled = True
            btnOpenFileDialogButton.Enabled = True
        Else
            txtServerFilePath.Enabled = False
            btnOpenFileDialogButton.Enabled = False

        End If

        If mFlgOtherIcon Then
            radioThisPrj.Enabled = True
            radioAnotherPrj.Enabled = True
            cmbIconName.Enabled = True
            cmbVarName.Enabled = True

            If mFlgOtherProject Then
                txtServerPrjFolderPath.Enabled = True
                btnOpenFolderDialogButton.Enabled = True
            Else
                txtServerPrjFolderPath.Enabled = False
                btnOpenFolderDialogButton.Enabled = False
            End If
        Else
            radioThisPrj.Enabled = False
            radioAnotherPrj.Enabled = False
            txtServerPrjFolderPath.Enabled = False
            btnOpenFolderDialogButton.Enabled = False
            cmbIconName.Enabled = False
            cmbVarName.Enabled = False


        End If

    End Sub

    Private Sub OpenFileDialogButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenFileDialogButton.Click
        ' The first two elements from SplitPath give the dialog its starting directory and file
        ' name.
        Dim parts() As String = SplitPath(txtServerFilePath.Text)

        OpenFileDialog1.InitialDirectory = parts(0)
        OpenFileDialog1.FileName = parts(1)
        OpenFileDialog1.Filter = "Import Data File(*.csv;*.txt;*.vdt)|*.csv;*.txt;*.vdt|All files (*.*)|*.*"

        If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtServerFilePath.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub OpenFolderDialogButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenFolderDialogButton.Click
        ' A chosen folder changes txtServerPrjFolderPath.Text, and its TextChanged handler then
        ' reloads the icon list.
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.Desktop
        If FolderBrowserDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtServerPrjFolderPath.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' InstallIconNamesToComboBox fills cmbIconName and returns the loaded nodes. When it returns
    ''' Nothing, both combos are cleared so no entries from an earlier folder remain.
    ''' </summary>
    Private Sub setPrjIconNames()
        Dim PrjPath As String = txtServerPrjFolderPath.Text
        mOtherPrjNodes = modUtilForForm.InstallIconNamesToComboBox(PrjPath, cmbIconName, Nothing)

        If mOtherPrjNodes Is Nothing Then
            cmbIconName.DataSource = Nothing
            cmbVarName.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the variable combo from the selected node's ChildVars. Each item uses the variable
    ''' name as both value and display text.
    ''' </summary>
    Private Sub cmbIconName_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbIconName.SelectedValueChanged
        If mOtherPrjNodes Is Nothing Then
            Exit Sub
        End If

        Dim SelectedKey As String = modUtilForForm.GetSelectedValue(cmbIconName)
        If SelectedKey Is Nothing Then
            Exit Sub
        End If


        ' The icon combo's values are node keys held as strings, so they are converted with CInt
        ' before lookup.
        Dim key As Integer = CInt(SelectedKey)
        Dim targetNode As clsVdmNodeIfo = mOtherPrjNodes.GetNodeByKey(key)
        ' The upper bound is Count - 1, so a node with no child variables gives an empty list.
        Dim lst(targetNode.ChildVars.Count - 1) As clsDataSource


        Dim SelVname As String
        For i As Integer = 0 To targetNode.ChildVars.Count - 1
            SelVname = CStr(targetNode.ChildVars(i))
            lst(i) = New clsDataSource(SelVname, SelVname)
        Next

        cmbVarName.DataSource = lst
    End Sub
    Private Sub txtServerPrjFolderPath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtServerPrjFolderPath.TextChanged
        ' Only a path that exists reloads the list. A partly typed path leaves the previous list
        ' in place.
        If My.Computer.FileSystem.DirectoryExists(txtServerPrjFolderPath.Text) = False Then
            Exit Sub
        End If
        setPrjIconNames()
    End Sub

    ''' <summary>
    ''' Drops the last segment of the path, for example names "A\B\C" and keys "1\4\7" become "A\B"
    ''' and "1\4". Observers receive that parent path together with the full current TreeKey.
    ''' </summary>
    Private Sub cancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim names(mLastNames.Length - 2) As String
        Dim keys(mLastKeys.Length - 2) As String


        Array.Copy(mLastNames, names, mLastNames.Length - 1)
        Array.Copy(mLastKeys, keys, mLastKeys.Length - 1)

        observable.Notify(NotifyCmd.RESTORE_TO_COMMAND, Join(names, "\"), Join(keys, "\"), TreeKey)
    End Sub
    Public Sub Attach(ByVal observer As IObserver) Implements IObservable.Attach
        observable.Attach(observer)
    End Sub
    Public Sub Detach(ByVal observer As IObserver) Implements IObservable.Detach
        observable.Detach(observer)
    End Sub

    ''' <summary>
    ''' The key path is stored as segments and rejoined with "\" on read.
    ''' </summary>
    Public Property TreeKey() As String Implements IForm.TreeKey
        Get
            Return Join(mLastKeys, "\")
        End Get
        Set(ByVal value As String)
            mLastKeys = Split(value, "\")
        End Set
    End Property

    Public Property TreeName() As String Implements IForm.TreeName
        Get
            Return Join(mLastNames, "\")
        End Get
        Set(ByVal value As String)
            mLastNames = Split(value, "\")
        End Set
    End Property

    ''' <summary>
    ''' Fills the memento that was passed in, cast to clsImport, or a new one if none was given. If
    ''' "another icon" is checked but neither project radio is, Mode keeps its previous value.
    ''' </summary>
    Public Function GetMement(Optional ByVal mement As clsMement = Nothing) As clsMement Implements IOriginator.GetMement
        Dim cmd As clsImport = mement
        If cmd Is Nothing Then
            cmd = New clsImport
        End If

        If radioUpload.Checked Then
            cmd.Mode = clsImport.ImportMode.UploadFile
        ElseIf radioFileOnServer.Checked Then
            cmd.Mode = clsImport.ImportMode.ServerFile
        ElseIf radioAnotherIcon.Checked Then
            If radioThisPrj.Checked Then
                cmd.Mode = clsImport.ImportMode.SameProjectIcon
            ElseIf radioAnotherPrj.Checked Then
                cmd.Mode = clsImport.ImportMode.OtherProjectIcon
            End If
        End If
        ' Both paths are copied whatever the mode, so switching modes keeps earlier input.
        cmd.ServerFilePath = txtServerFilePath.Text
        cmd.ProjectPath = txtServerPrjFolderPath.Text

        ' Icon name, signature and variable are copied only when a node list is loaded. Otherwise
        ' a passed-in memento keeps the values it already had.
        If mOtherPrjNodes IsNot Nothing Then
            If modUtilForForm.GetSelectedValue(cmbIconName) Is Nothing = False Then
                Dim node As clsVdmNodeIfo = mOtherPrjNodes.GetNodeByKey(CInt(modUtilForForm.GetSelectedValue(cmbIconName)))
                If node Is Nothing = False Then
                    cmd.IconName = node.AliasName
                    cmd.IconSignature = node.Signature

                End If
            End If
            If modUtilForForm.GetSelectedValue(cmbVarName) Is Nothing = False Then
                cmd.VarName = modUtilForForm.GetSelectedValue(cmbVarName)
            End If
        End If

        cmd.UploadLabel = txtUploadLabel.Text

        ' Validity depends on the mode. For example, OtherProjectIcon with an empty ProjectPath,
        ' or with no variable selected, gives False.
        cmd.IsConfigured = True
        cmd.IsValidConfigure = False

        Select Case cmd.Mode
            Case clsImport.ImportMode.UploadFile
                '何もしない、current Commandを返す
                cmd.IsValidConfigure = False
            Case clsImport.ImportMode.ServerFile
                cmd.IsValidConfigure = Not (cmd.ServerFilePath Is Nothing OrElse cmd.ServerFilePath = "")
            Case clsImport.ImportMode.SameProjectIcon
                cmd.IsValidConfigure = Not (cmd.IconName Is Nothing OrElse cmd.IconName = "" OrElse _
                                            cmd.VarName Is Nothing OrElse cmd.VarName = "")
            Case clsImport.ImportMode.OtherProjectIcon
                cmd.IsValidConfigure = Not (cmd.ProjectPath Is Nothing OrElse cmd.ProjectPath = "" OrElse _
                                            cmd.IconName Is Nothing OrElse cmd.IconName = "" OrElse _
                                            cmd.VarName Is Nothing OrElse cmd.VarName = "")
        End Select
        ' Cancel stays disabled until SetMement re-enables it.
        btnCancel.Enabled = False
        Return cmd

    End Function
    Public Sub SetMement(ByVal mement As clsMement) Implements IOriginator.SetMement
        Dim cmd As clsImport = mement
        If cmd Is Nothing Then
            Exit Sub
        End If

        ' The tree path is restored first so that Cancel has segments to trim.
        Me.TreeName = cmd.TreeName
        Me.TreeKey = cmd.TreeKey
        ' Setting Checked raises the radio handler, which updates the flags and enablement. For
        ' icon modes, the source radio is checked before the project radio.
        Select Case cmd.Mode
            Case clsImport.ImportMode.UploadFile
                radioUpload.Checked = True
            Case clsImport.ImportMode.ServerFile
                radioFileOnServer.Checked = True
            Case clsImport.ImportMode.SameProjectIcon
                radioAnotherIcon.Checked = True
                radioThisPrj.Checked = True
            Case clsImport.ImportMode.OtherProjectIcon
                radioAnotherIcon.Checked = True
                radioAnotherPrj.Checked = True

        End Select

        txtServerFilePath.Text = cmd.ServerFilePath
        ' Setting this text may already reload icons through TextChanged. The explicit call below
        ' runs even if the folder does not exist.
        txtServerPrjFolderPath.Text = cmd.ProjectPath

        setPrjIconNames()
        If mOtherPrjNodes IsNot Nothing Then
            Dim targetNode As clsVdmNodeIfo
            Dim keyname As String
            Dim keyname2 As String
            Dim flgMatched As Boolean = False
            ' The first pass matches icons by AliasName. Selecting an icon fires
            ' SelectedValueChanged, which fills the variable combo before the variable is
            ' selected. The loop does not stop at a match, so a later node with the same alias
            ' replaces the selection.
            For Each keyname In mOtherPrjNodes.Keys
                targetNode = mOtherPrjNodes.GetNodeByKey(CInt(keyname))
                If targetNode.AliasName = cmd.IconName Then
                    modUtilForForm.SetSelectedValue(cmbIconName, keyname, True)

                    If targetNode.ChildVars.Contains(cmd.VarName) Then
                        modUtilForForm.SetSelectedValue(cmbVarName, cmd.VarName, True)
                        flgMatched = True

                    End If


                End If

            Next

            ' If no alias and variable pair matched, the second pass tries to match by Signature
            ' instead.
            If flgMatched = False Then
                For Each keyname2 In mOtherPrjNodes.Keys
                    targetNode = mOtherPrjNodes.GetNodeByKey(CInt(keyname2))
                    If targetNode.Signature = cmd.IconSignature Then
                        modUtilForForm.SetSelectedValue(cmbIconName, keyname2, True)

                        If targetNode.ChildVars.Contains(cmd.VarName) Then
                            modUtilForForm.SetSelectedValue(cmbVarName, cmd.VarName, True)
                            flgMatched = True

                        End If


                    End If

                Next

            End If
        End If

        txtUploadLabel.Text = cmd.UploadLabel

        ' Cancel becomes usable only after a memento has been applied.
        btnCancel.Enabled = True


    End Sub
End Class
