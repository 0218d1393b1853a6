' Keeps the parameter editing form's controls consistent with the chosen data type, input control
' and file-selection mode, and fills its cascading combo boxes for default values and choices.
' changeForControlType is the central step. Check-box and combo handlers call it. It adds or
' removes tab pages by rebuilding the tab order from mInitTabPages, and it labels and enables the
' min/max check boxes. It finishes by calling restoreTypeWiseStaticDefault, which remembers the
' static default text for each data type. The default and choice tabs each chain project path to
' icon names (installIconNames), icon to variable names (installVariableOfIcon) and variable to
' column names (installColnames), with the node collections kept in mDefaultPrjNodes and
' mChoicePrjNodes. Observers attached through Attach receive the notification sent by btnOK_Click.
Partial Public Class frmParam : Inherits System.Windows.Forms.Form : Implements IObservable, IOriginator, IForm

#Region "閉じている都合上、プライベートメソッドをパブリックに提供"

    ''' <summary>
    ''' Swaps the static default text when the data type changes. The text shown is first saved
    ''' under the type that was active before (mLastStaticDefaultType). Then the text saved for the
    ''' new type is put back, or, if none was saved, the current text is converted to fit the new
    ''' type. Called at the end of changeForControlType.
    ''' </summary>
    Private Sub restoreTypeWiseStaticDefault()
        Dim defaultText As String
        Dim type As String
        type = getSelectedValue(cmbDataType)
        ' Nothing is saved or converted when the type is unchanged or mInUserInteractive is False.
        ' mLastStaticDefaultType then also stays as it was, so the next interactive change still
        ' saves under the older type.
        If type = mLastStaticDefaultType OrElse Not mInUserInteractive Then Exit Sub
        defaultText = cmbDefaultStatic.Text

        ' A previous type outside these four, or Nothing on first use, saves nothing.
        Select Case mLastStaticDefaultType
            Case "boolean"
                mLastStaticDefaultBoolean = defaultText
            Case "integer"
                mLastStaticDefaultInteger = defaultText
            Case "float"
                mLastStaticDefaultFloat = defaultText
            Case "string"
                mLastStaticDefaultString = defaultText
        End Select


        Select Case type
            Case "boolean"
                ' No text was saved for boolean, so the current text is mapped: any integer other
                ' than zero gives "true" and zero gives "false", so "5" becomes "true" and "0"
                ' becomes "false".
                If mLastStaticDefaultBoolean Is Nothing Then

                    Try
                        Dim value As Integer
                        value = CInt(cmbDefaultStatic.Text)
                        If value Then
                            cmbDefaultStatic.Text = "true"
                        Else
                            cmbDefaultStatic.Text = "false"
                        End If
                    Catch e As Exception
                        ' Text that is not a number, or one too large for an Integer, maps to
                        ' "false" when empty or "false" in any letter case, and to "true"
                        ' otherwise, so "abc" becomes "true".
                        Dim staticText As String = cmbDefaultStatic.Text
                        If staticText.Length = 0 OrElse staticText.ToLower() = "false" Then
                            cmbDefaultStatic.Text = "false"
                        Else
                            cmbDefaultStatic.Text = "true"
                        End If
                    End Try
                Else
                    cmbDefaultStatic.Text = mLastStaticDefaultBoolean
                End If

            Case "integer"
                ' value only serves as a conversion check. Text that converts is kept as it
                ' stands, so "3.7" stays "3.7" even though CInt rounds it. Saved or current text
                ' that fails to convert becomes "0".
                Dim value As Integer = 0
                Try
                    If mLastStaticDefaultInteger Is Nothing Then
                        value = CInt(cmbDefaultStatic.Text)
                    Else
                        value = CInt(mLastStaticDefaultInteger)
                        cmbDefaultStatic.Text = mLastStaticDefaultInteger
                    End If
                Catch e As Exception
                    cmbDefaultStatic.Text = "0"
                End Try
            Case "float"
                ' Same check for float: text that CDbl accepts is kept, and only an
                ' InvalidCastException, as from "abc", resets it to "0.0".
                Dim value As Double = 0.0
                Try
                    If mLastStaticDefaultFloat Is Nothing Then
                        value = CDbl(cmbDefaultStatic.Text)
                    Else
                        value = CDbl(mLastStaticDefaultFloat)
                        cmbDefaultStatic.Text = mLastStaticDefaultFloat
                    End If
                Catch e As InvalidCastException
                    cmbDefaultStatic.Text = "0.0"
                End Try

            Case "string"
                ' With nothing saved for string, whatever text the previous type left stays, so
                ' "42" from integer remains "42".
                If Not mLastStaticDefaultString Is Nothing Then
                    cmbDefaultStatic.Text = mLastStaticDefaultString
                End If
        End Select

        ' Recording the new type here is what lets the next call save the text under the right
        ' slot.
        mLastStaticDefaultType = type
    End Sub

    ''' <summary>
    ''' Brings the form in line with the selected data type, control type and file-selection check
    ''' box. It decides which tabs show, which control types are offered, how the max/min check
    ''' boxes are labelled and enabled, and what fallbacks the max/min text boxes get. The
    ''' chkSelectFile and cmbSelectTargetFolder handlers both run it.
    ''' </summary>
    Private Sub changeForControlType()
        Dim control, type As String
        Dim existsMaxMin As Boolean

        control = getSelectedValue(cmbControl)
        type = getSelectedValue(cmbDataType)
        existsMaxMin = False

        ' An empty data type falls back to "string" and an empty control to "text". Both are read
        ' again so the values compared below are what the combos really hold.
        If type Is Nothing OrElse type = "" Then
            setSelectedValue(cmbDataType, "string", True)
            type = getSelectedValue(cmbDataType)
        End If

        If control Is Nothing OrElse control = "" Then
            setSelectedValue(cmbControl, "text", True)
            control = getSelectedValue(cmbControl)
        End If

        ' If a combo still yields Nothing after the fallback, the form is left as it is.
        If control Is Nothing OrElse type Is Nothing Then Exit Sub

        ' In file-selection mode the default and choice tabs are hidden and their sources forced
        ' to static. The folder text box takes input only when the target-folder mode is "static".
        If chkSelectFile.Checked Then
            cmbSelectTargetFolder.Enabled = True
            txtSelectTargetFolder.Enabled = (getSelectedValue(cmbSelectTargetFolder) = "static")
            hideDefaultChoiceTab()
        Else
            showAllTab()
            cmbSelectTargetFolder.Enabled = False
            txtSelectTargetFolder.Enabled = False
            ' A boolean parameter ends up with a radio control from mDsControlBool, a static
            ' default of "true" or "false", no choice tab and no max/min.
            If type = "boolean" Then
                rdoDefaultIcon.Enabled = False
                rdoDefaultServerFile.Enabled = False
                btnDefaultInputColname.Enabled = False
                cmbDefaultInputVarname.Enabled = False
                cmbDefaultStatic.Items.Clear()
                cmbDefaultStatic.Items.Add("true")
                cmbDefaultStatic.Items.Add("false")
                hideChoiceTabOnly()
                If control <> "radio" Then
                    control = "radio"
                End If
                chkMax.Enabled = False
                chkMin.Enabled = False
                ' These come after the check boxes are disabled because their EnabledChanged
                ' handlers set the text boxes from Checked, which would turn a checked box's text
                ' back on.
                txtMax.Enabled = False
                txtMin.Enabled = False

                ' Changing DataSource can change the selected item, so the wanted control is
                ' selected again afterwards when it differs.
                cmbControl.DataSource = mDsControlBool

                If getSelectedValue(cmbControl) <> control And Not control Is Nothing Then
                    setSelectedValue(cmbControl, control, True)
                End If

            ElseIf type = "integer" OrElse type = "float" Then
                ' The default sources that boolean disables come back, as for string.
                rdoDefaultIcon.Enabled = True
                rdoDefaultServerFile.Enabled = True
                btnDefaultInputColname.Enabled = True
                cmbDefaultInputVarname.Enabled = True
                ' Numeric types use a text control from mDsControlNumeric with min/max value
                ' labels. existsMaxMin stays False here, so the txtMin/txtMax fallbacks below are
                ' not applied.
                control = "text"
                cmbControl.DataSource = mDsControlNumeric

                cmbDefaultStatic.Items.Clear()

                setSelectedValue(cmbControl, control, True)
                chkMax.Enabled = True
                chkMin.Enabled = True
                chkMax.Text = "最大値"
                chkMax.Enabled = True
                chkMin.Text = "最小値"
                chkMin.Enabled = True
                hideChoiceTabOnly()
            Else
                ' Any other type, string included, offers every control type from mDsControlAll.
                ' Max/min are labelled by control: selection counts for select and checkbox,
                ' length for a string text box, and disabled for radio.
                rdoDefaultIcon.Enabled = True
                rdoDefaultServerFile.Enabled = True
                btnDefaultInputColname.Enabled = True
                cmbDefaultInputVarname.Enabled = True
                showAllTab()

                cmbControl.DataSource = mDsControlAll

                Select Case control
                    Case "select"
                        chkMax.Text = "選択数最大"
                        chkMax.Enabled = True
                        chkMin.Text = "選択数最小"
                        chkMin.Enabled = True
                        existsMaxMin = True
                    Case "checkbox"
                        chkMin.Text = "選択数最小"
                        chkMin.Enabled = True
                        chkMax.Text = "選択数最大"
                        chkMax.Enabled = True
                        existsMaxMin = True
                    Case "radio"
                        chkMax.Enabled = False
                        chkMin.Enabled = False
                        ' As in the boolean case, the text boxes are turned off after the check
                        ' boxes so the EnabledChanged handlers cannot leave them on.
                        txtMax.Enabled = False
                        txtMin.Enabled = False
                    Case "text"
                        chkMax.Enabled = True
                        chkMin.Enabled = True
                        Select Case type
                            Case "string"
                                chkMax.Text = "最大長"
                                chkMax.Enabled = True
                                chkMin.Text = "最小長"
                                chkMin.Enabled = True
                                existsMaxMin = True
                            Case "integer", "float"
                                chkMax.Text = "最大値"
                                chkMax.Enabled = True
                                chkMin.Text = "最小値"
                                chkMin.Enabled = True
                        End Select

                End Select
                cmbDefaultStatic.Items.Clear()

                If getSelectedValue(cmbControl) <> control Then
                    setSelectedValue(cmbControl, control, True)
                End If

                ' Only a text control hides the choice tab; select, checkbox and radio keep it.
                If getSelectedValue(cmbControl) = "text" Then
                    hideChoiceTabOnly()
                Else
                    showAllTab()
                End If

            End If
        End If

        ' Only select, checkbox and a string text box reach here with existsMaxMin True. An empty,
        ' negative or unreadable minimum becomes "1", and a bad maximum takes the minimum: with
        ' txtMin "-3" and txtMax "abc" both end up "1". A disabled txtMin leaves min at 1 for the
        ' maximum fallback.
        If existsMaxMin Then
            Dim max As Integer = 1
            Dim min As Integer = 1
            If txtMin.Enabled Then
                Try
                    min = Integer.Parse(txtMin.Text)
                    If min < 0 Then
                        txtMin.Text = "1"
                        min = 1
                    End If
                Catch ex As Exception
                    txtMin.Text = "1"
                    min = 1
                End Try
            End If
            If txtMax.Enabled Then
                Try
                    max = Integer.Parse(txtMax.Text)
                    If max < 0 Then txtMax.Text = CStr(min)
                Catch ex As Exception
                    txtMax.Text = CStr(min)
                End Try
            End If
        End If

        ' Runs last so the static default is converted for the data type settled above.
        restoreTypeWiseStaticDefault()
    End Sub

    ''' <summary>
    ''' Removes the choice and default tabs and puts every other tab back in its original place. idx
    ''' counts the tabs kept so far, which is the position each kept tab must have. A missing tab is
    ''' added at the end or inserted there, so the order from mInitTabPages is kept.
    ''' </summary>
    Private Sub hideDefaultChoiceTab()
        Dim idx As Integer = 0
        Dim objTab As TabPage

        For i As Integer = 0 To mInitTabPages.Count - 1
            objTab = mInitTabPages(i)

            If objTab.Name <> tbChoice.Name AndAlso objTab.Name <> tbDefault.Name Then
                If Not Me.tbParam.TabPages.Contains(objTab) Then
                    If Me.tbParam.TabPages.Count <= idx Then
                        Me.tbParam.TabPages.Add(objTab)
                    ElseIf Me.tbParam.TabPages(idx).Name <> objTab.Name Then
                        Me.tbParam.TabPages.Insert(idx, objTab)
                    End If
                End If
                idx = idx + 1
            Else
                Me.tbParam.TabPages.Remove(objTab)
            End If
        Next
        ' With their tabs hidden, both default and choice are switched to their static source.
        Me.rdoDefaultStatic.Checked = True
        Me.rdoChoiceStatic.Checked = True
    End Sub

    ''' <summary>
    ''' Adding back at each tab's original index works because the loop runs in order. Every earlier
    ''' tab is already present when tab i is inserted, so index i is never past the end.
    ''' </summary>
    Private Sub showAllTab()
        Dim objTab As TabPage

        For i As Integer = 0 To mInitTabPages.Count - 1
            objTab = mInitTabPages(i)

            If Not Me.tbParam.TabPages.Contains(objTab) Then
                Me.tbParam.TabPages.Insert(i, objTab)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same rebuild as hideDefaultChoiceTab, but only the choice tab is removed and only the choice
    ''' source is reset to static.
    ''' </summary>
    Private Sub hideChoiceTabOnly()
        Dim idx As Integer = 0
        Dim objTab As TabPage

        For i As Integer = 0 To mInitTabPages.Count - 1
            objTab = mInitTabPages(i)

            If objTab.Name <> tbChoice.Name Then
                If Not Me.tbParam.TabPages.Contains(objTab) Then
                    If Me.tbParam.TabPages.Count = idx Then
                        Me.tbParam.TabPages.Add(objTab)
                    ElseIf Me.tbParam.TabPages(idx).Name <> objTab.Name Then
                        Me.tbParam.TabPages.Insert(idx, objTab)
                    End If
                End If
                idx = idx + 1
            Else
                Me.tbParam.TabPages.Remove(objTab)
            End If
        Next
        Me.rdoChoiceStatic.Checked = True
    End Sub

    ''' <summary>
    ''' Opens the folder dialog at defaultPath when that folder exists. Cancelling returns
    ''' defaultPath unchanged, so the calling text box keeps its value.
    ''' </summary>
    Private Function getFolderPath(ByVal defaultPath As String) As String
        Dim selectedPath As String
        selectedPath = defaultPath
        If My.Computer.FileSystem.DirectoryExists(selectedPath) Then
            dlgFolderBrowser.SelectedPath = selectedPath
        End If

        If dlgFolderBrowser.ShowDialog = DialogResult.OK Then
            selectedPath = dlgFolderBrowser.SelectedPath
        End If
        Return selectedPath
    End Function

    ''' <summary>
    ''' Works like getFolderPath but for a file: the dialog starts in the folder of defaultPath if
    ''' that folder exists, and cancelling returns defaultPath.
    ''' </summary>
    Private Function getServerFilePath(ByVal defaultPath As String) As String
        Dim selectedPath As String
        Dim selectedDir As String
        selectedPath = defaultPath
        ' An empty path has no folder, so the dialog opens where it would by itself.
        If defaultPath.Length > 0 Then selectedDir = System.IO.Path.GetDirectoryName(defaultPath)
        If My.Computer.FileSystem.DirectoryExists(selectedDir) Then
            dlgOpenFile.InitialDirectory = selectedDir
        End If
        If dlgOpenFile.ShowDialog = DialogResult.OK Then
            selectedPath = dlgOpenFile.FileName
        End If
        ' Clearing InitialDirectory afterwards keeps one text box's folder from carrying over to
        ' the next use of the dialog, which the default and choice buttons share.
        dlgOpenFile.InitialDirectory = ""
        Return selectedPath
    End Function


    Private Sub btnDefaultOpenFolderDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultOpenFolderDialog.Click
        txtDefaultProjectPath.Text = getFolderPath(txtDefaultProjectPath.Text)
    End Sub

    Private Sub btnDefaultOpenFileDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultOpenFileDialog.Click
        txtDefaultServerFilePath.Text = getServerFilePath(txtDefaultServerFilePath.Text)
    End Sub

    Private Sub btnChoiceOpenFolderDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChoiceOpenFolderDialog.Click
        txtChoiceProjectPath.Text = getFolderPath(txtChoiceProjectPath.Text)
    End Sub

    Private Sub btnChoiceOpenFileDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChoiceOpenFileDialog.Click
        txtChoiceServerFilePath.Text = getServerFilePath(txtChoiceServerFilePath.Text)
    End Sub

    ''' <summary>
    ''' Fills the first column of grdChoice with the column names of the chosen input variable of
    ''' the current node, one row per name. The grid is cleared first, so earlier rows are replaced.
    ''' Nothing happens when mNodeKey is 0 or no variable is selected.
    ''' </summary>
    Private Sub btnChoiceInputColname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChoiceInputColname.Click
        If mNodeKey = 0 OrElse getSelectedValue(cmbChoiceInputVarname) Is Nothing Then Exit Sub

        Dim ci As clsColumnInformation
        ci = getInputColumnInformation(mNodeKey, getSelectedValue(cmbChoiceInputVarname), Nothing)
        Dim grdRow As DataGridViewRow
        Dim colName As String
        grdChoice.Rows.Clear()
        ci.load()
        For Each colName In ci.ColNames
            grdRow = New DataGridViewRow()
            grdRow.CreateCells(grdChoice)
            grdRow.Cells(0).Value = colName
            grdChoice.Rows.Add(grdRow)
        Next
    End Sub

    ''' <summary>
    ''' Same lookup as btnChoiceInputColname_Click, but the names replace the items of the static
    ''' default combo.
    ''' </summary>
    Private Sub btnDefaultInputColname_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultInputColname.Click

        If mNodeKey = 0 OrElse getSelectedValue(cmbDefaultInputVarname) Is Nothing Then Exit Sub

        Dim ci As clsColumnInformation
        ci = getInputColumnInformation(mNodeKey, getSelectedValue(cmbDefaultInputVarname), Nothing)
        Dim colName As String
        cmbDefaultStatic.Items.Clear()
        ci.load()
        For Each colName In ci.ColNames
            cmbDefaultStatic.Items.Add(colName)
        Next
    End Sub

    Private Sub txtChoicePathChanged()
        installIconNames(cmbChoiceIconName)
    End Sub

    ''' <summary>
    ''' Reloads the icon list for the new choice project path, which cascades to variables and
    ''' columns, then runs validation again.
    ''' </summary>
    Private Sub txtChoicePath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtChoicePathChanged()
        tbChoice_Validating(tbDefault, Nothing)
    End Sub

    Private Sub cmbChoiceIconNameChanged()
        installVariableOfIcon(cmbChoiceIconName, cmbChoiceVarname, mChoicePrjNodes)
    End Sub

    ''' <summary>
    ''' Each choice handler repeats the cascade from the changed level down and then runs validation
    ''' again.
    ''' </summary>
    Private Sub cmbChoiceIconName_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbChoiceIconName.SelectionChangeCommitted
        cmbChoiceIconNameChanged()
        tbChoice_Validating(tbDefault, Nothing)
    End Sub

    Private Sub cmbChoiceVarnameChanged()
        installColnames(cmbChoiceIconName, cmbChoiceVarname, txtChoiceProjectPath, txtChoiceServerFilePath, cmbChoiceColname)
    End Sub

    Private Sub cmbChoiceVarname_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbChoiceVarname.SelectionChangeCommitted
        cmbChoiceVarnameChanged()
        tbChoice_Validating(tbDefault, Nothing)
    End Sub

    ''' <summary>
    ''' A column change needs only validation, not a cascade.
    ''' </summary>
    Private Sub cmbChoiceColname_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbChoiceColname.SelectionChangeCommitted
        tbChoice_Validated(tbChoice, Nothing)
    End Sub

    Private Sub cmbChoiceColname_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbChoiceColname.TextChanged
        tbChoice_Validated(tbChoice, Nothing)
    End Sub


    Private Sub txtDefaultPathChanged()
        installIconNames(cmbDefaultIconName)
    End Sub

    ''' <summary>
    ''' Default-tab counterpart of txtChoicePath_TextChanged.
    ''' </summary>
    Private Sub txtDefaultPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtDefaultPathChanged()
        tbDefault_Validating(tbDefault, Nothing)
    End Sub

    Private Sub cmbDefaultIconNameChanged()
        installVariableOfIcon(cmbDefaultIconName, cmbDefaultVarName, mDefaultPrjNodes)
    End Sub

    Private Sub cmbDefaultIconName_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDefaultIconName.SelectionChangeCommitted
        cmbDefaultIconNameChanged()
        tbDefault_Validating(tbDefault, Nothing)
    End Sub

    Private Sub cmbDefaultVarNameChanged()
        installColnames(cmbDefaultIconName, cmbDefaultVarName, txtDefaultProjectPath, txtDefaultServerFilePath, cmbDefaultColname)
        tbDefault_Validating(tbDefault, Nothing)
    End Sub

    Private Sub cmbDefaultVarName_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDefaultVarName.SelectionChangeCommitted
        cmbDefaultVarNameChanged()
        tbDefault_Validating(tbDefault, Nothing)
    End Sub

    Private Sub cmbDefaultColname_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDefaultColname.SelectionChangeCommitted
        tbDefault_Validated(tbDefault, Nothing)
    End Sub

    Private Sub cmbDefaultColname_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDefaultColname.TextChanged
        tbDefault_Validated(tbDefault, Nothing)
    End Sub

    ''' <summary>
    ''' Loads icon names for the default tab or the choice tab, chosen by comparing cmbIcon's name
    ''' with cmbDefaultIconName. The node collection for that tab is stored in mDefaultPrjNodes or
    ''' mChoicePrjNodes, and control then passes to installVariableOfIcon.
    ''' </summary>
    Private Sub installIconNames(ByVal cmbIcon As ComboBox)
        Dim cmbName, cmbVar As ComboBox
        Dim isDefault As Boolean
        If cmbIcon.Name = cmbDefaultIconName.Name Then
            isDefault = True
        Else
            isDefault = False
        End If

        Dim objNodes As clsVdmNodeIfoCollection
        Dim objOtherIcon As RadioButton
        Dim objPathText As TextBox
        If isDefault Then
            objOtherIcon = Me.rdoDefaultOtherIcon
            objPathText = Me.txtDefaultProjectPath
            objNodes = mDefaultPrjNodes
            cmbName = cmbDefaultIconName
            cmbVar = cmbDefaultVarName
        Else
            objOtherIcon = Me.rdoChoiceOtherIcon
            objPathText = Me.txtChoiceProjectPath
            objNodes = mChoicePrjNodes
            cmbName = cmbChoiceIconName
            cmbVar = cmbChoiceVarname
        End If


        ' Three cases. Without the other-icon option the form's own Nodes are stored as they are.
        ' With it but no usable path, the icon names come from Nodes. With an enabled icon combo
        ' and an existing folder, they are loaded from the project in that folder. A path that
        ' names no existing folder changes nothing here.
        If Not objOtherIcon.Checked Then
            If isDefault Then
                mDefaultPrjNodes = Nodes
            Else
                mChoicePrjNodes = Nodes

            End If
        ElseIf objPathText.Text = "" OrElse Not objPathText.Enabled Then
            objNodes = InstallIconNamesToComboBox(Nothing, cmbName, Nodes)
            If isDefault Then
                mDefaultPrjNodes = objNodes
            Else
                mChoicePrjNodes = objNodes
            End If
        ElseIf cmbName.Enabled AndAlso My.Computer.FileSystem.DirectoryExists(objPathText.Text) Then
            objNodes = InstallIconNamesToComboBox(objPathText.Text, cmbName, Nothing)
            ' When that folder yields no nodes, the icon and variable combos are emptied and the
            ' stored collection keeps its old value.
            If objNodes Is Nothing Then
                cmbName.DataSource = Nothing
                cmbVar.DataSource = Nothing
            Else
                If isDefault Then
                    mDefaultPrjNodes = objNodes
                Else
                    mChoicePrjNodes = objNodes
                End If
            End If
        End If

        installVariableOfIcon(cmbIcon, cmbVar, objNodes)
    End Sub

    ''' <summary>
    ''' An enabled icon combo lists the output variables of the chosen icon. Otherwise the input
    ''' variables of the current node mNode are listed, and with no node the variable list is left
    ''' alone. Column names follow for whichever tab cmbVar belongs to.
    ''' </summary>
    Private Sub installVariableOfIcon(ByVal cmbIcon As ComboBox, ByVal cmbVar As ComboBox, ByVal nodes As clsVdmNodeIfoCollection)
        If Not cmbIcon Is Nothing AndAlso cmbIcon.Enabled Then
            '"上記以外"ラジオボタンが選択されていることを前提とする
            InstallOutputVarNamesToComboBox(cmbIcon, cmbVar, nodes)
        ElseIf Not Me.mNode Is Nothing Then
            InstallInputVarNamesToComboBox(mNode, cmbVar)
        End If

        If cmbVar.Name = cmbDefaultVarName.Name Then
            installColnames(cmbIcon, cmbVar, txtDefaultProjectPath, txtDefaultServerFilePath, cmbDefaultColname)
        Else
            installColnames(cmbIcon, cmbVar, txtChoiceProjectPath, txtChoiceServerFilePath, cmbChoiceColname)
        End If
    End Sub

    ''' <summary>
    ''' Picks the source of column names from what is selected. With neither icon nor variable, the
    ''' names come from the server file. With only a variable and a current node (mNodeKey above 0),
    ''' they are that node's input columns. With an icon and a variable, they are that icon's output
    ''' columns, taken from the project folder if one is usable and from Nodes otherwise. Any other
    ''' combination clears the column combo and returns.
    ''' </summary>
    Private Sub installColnames(ByVal cmbIconname As ComboBox, _
                                ByVal cmbVarname As ComboBox, _
                                ByVal txtProjectPath As TextBox, _
                                ByVal txtServerFilePath As TextBox, _
                                ByVal cmbColname As ComboBox)

        Dim selectedIconname As String = Nothing
        Dim selectedVarname As String = Nothing

        ' A disabled combo counts as no selection. A path counts only when its box is enabled,
        ' non-empty and names an existing folder or file.
        If Not cmbIconname Is Nothing AndAlso cmbIconname.Enabled Then _
                                                selectedIconname = getSelectedValue(cmbIconname)
        If Not cmbVarname Is Nothing AndAlso cmbVarname.Enabled Then _
                                                selectedVarname = getSelectedValue(cmbVarname)

        Dim projectPath As String = Nothing '選択されたアイコンに対応するプロジェクトへのパス
        Dim serverFilePath As String = Nothing 'サーバファイルへのフルパス
        If Not txtProjectPath Is Nothing AndAlso txtProjectPath.Enabled AndAlso _
                                txtProjectPath.Text.Length > 0 AndAlso My.Computer.FileSystem.DirectoryExists(txtProjectPath.Text) Then _
                                                    projectPath = txtProjectPath.Text
        If Not txtServerFilePath Is Nothing AndAlso txtServerFilePath.Enabled AndAlso _
                                txtServerFilePath.Text.Length > 0 AndAlso My.Computer.FileSystem.FileExists(txtServerFilePath.Text) Then _
                                                    serverFilePath = txtServerFilePath.Text

        Dim colObj() As clsDataSource
        Dim colLoaded As clsColumnInformation
        Dim aryIdx As Integer
        Dim hasPreviousValue As Boolean
        Dim copiedColname As String

        colLoaded = Nothing
        colObj = Nothing
        hasPreviousValue = False

        ' The column selected before reloading is remembered so it can be selected again if the
        ' new list still has it.
        copiedColname = getSelectedValue(cmbColname)
        If selectedIconname Is Nothing AndAlso selectedVarname Is Nothing Then
            ' A missing server file leaves the column combo untouched, and since colLoaded stays
            ' Nothing the warning below is cleared.
            If My.Computer.FileSystem.FileExists(serverFilePath) Then
                colLoaded = getOutputColumnInformation(0, Nothing, Nothing, Nothing, serverFilePath)
                If Not colLoaded Is Nothing Then
                    colLoaded.load()
                    ' ColNames.Count - 1 is -1 for an empty list, which gives an empty array; the
                    ' warning below then reports the missing names.
                    ReDim colObj(colLoaded.ColNames.Count - 1)
                    For aryIdx = 0 To colLoaded.ColNames.Count - 1
                        colObj(aryIdx) = New clsDataSource(CStr(colLoaded.ColNames(aryIdx)), colLoaded.ColNames(aryIdx))
                        If colLoaded.ColNames(aryIdx) = copiedColname Then hasPreviousValue = True
                    Next
                    cmbColname.DataSource = colObj
                    cmbColname.DisplayMember = "Display"
                    cmbColname.ValueMember = "Value"
                End If
            End If
        ElseIf Not (selectedVarname Is Nothing OrElse selectedVarname.Length = 0) Then
            If selectedIconname Is Nothing And mNodeKey > 0 Then '現在の入力名称情報を提供するための準備
                colLoaded = getInputColumnInformation(mNodeKey, selectedVarname, Nodes)
                If Not colLoaded Is Nothing Then
                    colLoaded.load()
                    ReDim colObj(colLoaded.ColNames.Count - 1)
                    For aryIdx = 0 To colLoaded.ColNames.Count - 1
                        If Not copiedColname Is Nothing AndAlso colLoaded.ColNames(aryIdx) = copiedColname Then hasPreviousValue = True
                        colObj(aryIdx) = New clsDataSource(CStr(colLoaded.ColNames(aryIdx)), colLoaded.ColNames(aryIdx))
                    Next
                    cmbColname.DataSource = colObj
                    cmbColname.DisplayMember = "Display"
                    cmbColname.ValueMember = "Value"
                End If
            ElseIf Not (selectedIconname Is Nothing OrElse selectedIconname = "") Then
                If Not projectPath Is Nothing Then
                    ' The selected icon value is converted with CInt and passed as a number.
                    colLoaded = getOutputColumnInformation(CInt(selectedIconname), selectedVarname, Nothing, projectPath, Nothing)
                Else '上記以外のファイルで入出力を行う場合
                    colLoaded = getOutputColumnInformation(CInt(selectedIconname), selectedVarname, Nodes, Nothing, Nothing)
                    '"上記以外"を選択して下部のツリーから項目が選択されていない状態のときにコンボボックスをクリックした場合
                End If
                If Not colLoaded Is Nothing Then
                    colLoaded.load()
                    ReDim colObj(colLoaded.ColNames.Count - 1)
                    For aryIdx = 0 To colLoaded.ColNames.Count - 1
                        If Not copiedColname Is Nothing AndAlso colLoaded.ColNames(aryIdx) = copiedColname Then hasPreviousValue = True
                        colObj(aryIdx) = New clsDataSource(CStr(colLoaded.ColNames(aryIdx)), colLoaded.ColNames(aryIdx))
                    Next
                    cmbColname.DataSource = colObj
                    cmbColname.DisplayMember = "Display"
                    cmbColname.ValueMember = "Value"
                End If
            Else
                cmbColname.DataSource = Nothing
                Exit Sub
            End If


        Else
            cmbColname.DataSource = Nothing
            Exit Sub
        End If
        ' Reselects the remembered column, else the first one. If "price" was selected before, a
        ' new list of "id" and "price" keeps "price", while a list of only "id" selects "id".
        If hasPreviousValue AndAlso Not copiedColname Is Nothing Then
            setSelectedValue(cmbColname, copiedColname, True)
        ElseIf Not colObj Is Nothing AndAlso colObj.Length > 0 Then
            setSelectedValue(cmbColname, colObj(0).Value, True)
        End If
        ' An empty column list shows a warning that no run data exists and the column name must be
        ' typed; any other result clears it.
        If Not colLoaded Is Nothing AndAlso colLoaded.ColNames.Count = 0 Then
            warnProvider.SetError(cmbColname, "実行済みのデータが存在しないため列名を取得できません。直接列名を編集してください。")
        Else
            warnProvider.SetError(cmbColname, "")
        End If
    End Sub

    ''' <summary>
    ''' Notifies observers to open the command form for the parent of the current path. The last
    ''' element of mLastNames and mLastKeys is dropped and the rest joined with "\", so names A, B,
    ''' C give "A\B". Each array needs at least one element.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lastName(mLastNames.Length - 2) As String
        Dim lastKey(mLastKeys.Length - 2) As String
        Array.Copy(mLastNames, lastName, mLastNames.Length - 1)
        Array.Copy(mLastKeys, lastKey, mLastKeys.Length - 1)
        Me.mObservable.Notify(NotifyCmd.OPEN_COMMAND_FORM, Join(lastName, "\"), Join(lastKey, "\"), Me.TreeKey)
    End Sub

    ''' <summary>
    ''' Registration is passed straight through to mObservable, which also sends the btnOK_Click
    ''' notification.
    ''' </summary>
    Public Sub Attach(ByVal observer As IObserver) Implements IObservable.Attach
        Me.mObservable.Attach(observer)
    End Sub

    Public Sub Detach(ByVal observer As IObserver) Implements IObservable.Detach
        Me.mObservable.Detach(observer)
    End Sub

#End Region

#Region "最小・最大制御用メソッド"
    ''' <summary>
    ''' Ticking the box enables txtMax and unticking disables it. checkInteger then checks its text,
    ''' and focus goes back to it when checkInteger returns a message.
    ''' </summary>
    Private Sub chkMax_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMax.CheckedChanged
        If chkMax.Checked Then
            txtMax.Enabled = True
        Else
            txtMax.Enabled = False
        End If
        txtMax.Focus()
        Dim msg As String = checkInteger(txtMax, Nothing)
        If msg.Length > 0 Then txtMax.Focus()
    End Sub

    Private Sub chkMin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMin.CheckedChanged
        If chkMin.Checked Then
            txtMin.Enabled = True
        Else
            txtMin.Enabled = False
        End If
        txtMin.Focus()
        Dim msg As String = checkInteger(txtMin, Nothing)
        If msg.Length > 0 Then txtMin.Focus()
    End Sub

    ''' <summary>
    ''' Keeps txtMax following the check state whenever changeForControlType enables or disables the
    ''' box. The text box is enabled whenever the box is checked, even if the box itself has just
    ''' been disabled.
    ''' </summary>
    Private Sub chkMax_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMax.EnabledChanged
        If chkMax.Checked Then
            txtMax.Enabled = True
        Else
            txtMax.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same rule for txtMin.
    ''' </summary>
    Private Sub chkMin_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMin.EnabledChanged
        If chkMin.Checked Then
            txtMin.Enabled = True
        Else
            txtMin.Enabled = False
        End If
    End Sub

#End Region

#Region "ファイル選択"
    ''' <summary>
    ''' Switching file selection on or off lays out the tabs and controls again.
    ''' </summary>
    Private Sub chkSelectFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectFile.CheckedChanged
        changeForControlType()
    End Sub

    Private Sub btnFileSelectOpenFolderDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileSelectOpenFolderDialog.Click
        txtSelectTargetFolder.Text = getFolderPath(txtSelectTargetFolder.Text)
    End Sub

    Private Sub cmbSelectTargetFolder_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSelectTargetFolder.SelectedValueChanged
        'ファイル/フォルダー選択を変更するイベント
        changeForControlType()
    End Sub

#End Region


End Class
