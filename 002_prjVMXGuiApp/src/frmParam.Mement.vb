' A parameter editor form that copies its controls into a clsParam and loads a clsParam back into
' them. GetMement reads every control into the memento passed in, or into a new clsParam when none
' is given, and turns radio-button groups into mode strings. SetMement does the reverse: it
' rebuilds data sources and icon lists, then selects saved values. The radio handlers keep the
' mFlg fields in step with the buttons and derive which controls are enabled. mInUserInteractive
' is cleared at the start of both GetMement and SetMement, and only the end of SetMement sets it
' back to True.
Partial Public Class frmParam
	Inherits Form
	Implements IObservable
	Implements IOriginator
	Implements IForm

	' override IOriginator
	Public Function GetMement(Optional ByVal mement As clsMement = Nothing) As clsMement Implements IOriginator.GetMement
		' Only the end of SetMement sets this back to True; capturing a memento leaves the form
		' non-interactive.
		mInUserInteractive = False

		' The given memento is filled in place, so the caller's object is changed; when none is
		' passed, a new clsParam is created.
		Dim param As clsParam = mement
		If param Is Nothing Then
			param = New clsParam()
		End If

		'Control
		param.FieldLabel = Me.txtLabel.Text
		' Both type fields store the bound combo's selected value, not its display text.
		param.FieldType = GetSelectedValue(Me.cmbControl)
		param.FieldDataType = GetSelectedValue(Me.cmbDataType)
		' The limit is saved only when its box is checked and the text converts to an integer. An
		' unchecked box, or text like "abc" that makes CInt throw, stores 1 with the limit
		' disabled. CInt rounds, so "2.7" becomes 3.
		Try
			If (Me.chkMax.Checked) Then
				param.FieldMax = CInt(Me.txtMax.Text)
				param.FieldMaxEnable = True
			Else
				param.FieldMax = 1
				param.FieldMaxEnable = False
			End If
		Catch ex As Exception
			param.FieldMax = 1
			param.FieldMaxEnable = False
		End Try
		' Same rule as the maximum: a failed conversion or an unchecked box stores 1 and disables
		' the limit.
		Try
			If (Me.chkMin.Checked) Then
				param.FieldMin = CInt(Me.txtMin.Text)
				param.FieldMinEnable = True
			Else
				param.FieldMin = 1
				param.FieldMinEnable = False
			End If
		Catch ex As Exception
			param.FieldMin = 1
			param.FieldMinEnable = False
		End Try

		' The file-selection settings are copied whatever control type is chosen.
		param.SelectFileOrFolder = Me.chkSelectFile.Checked
		param.SelectTargetFolderType = modUtilForForm.GetSelectedValue(Me.cmbSelectTargetFolder)
		param.SelectTargetFolder = Me.txtSelectTargetFolder.Text

		param.SelectFilePattern = Me.txtSelectFilePattern.Text

		'Default Value.
		If Me.rdoDefaultStatic.Checked Then
			' Static maps to "static", icon plus other icon to "icon", and icon plus this icon to
			' "input". Anything else, including icon with neither sub-option checked, falls
			' through to "file".
			param.DefaultMode = "static"
		ElseIf Me.rdoDefaultIcon.Checked AndAlso Me.rdoDefaultOtherIcon.Checked Then
			param.DefaultMode = "icon"
		ElseIf Me.rdoDefaultIcon.Checked AndAlso Me.rdoDefaultThisIcon.Checked Then
			param.DefaultMode = "input"
		Else
			param.DefaultMode = "file"
		End If

		'Default Value of Static.
		param.FieldDefault = Me.cmbDefaultStatic.Text

		'Default Value of Icon.
		If Me.txtDefaultProjectPath.Enabled Then
			' The path box is enabled only in icon plus other-icon mode (see
			' toggleDefaultControlEnable), so in every other mode an empty folder is stored.
			param.DefaultProjectFolder = Me.txtDefaultProjectPath.Text
		Else
			param.DefaultProjectFolder = ""
		End If

		' Both fields start empty. They are filled only when project nodes are loaded, the combo
		' is enabled and its selected key resolves to a node. Alias name and signature are both
		' kept so SetMement can match by either one.
		param.DefaultIconName = ""
		param.DefaultIconSignature = ""
		If Not (Me.mDefaultPrjNodes Is Nothing) AndAlso Me.cmbDefaultIconName.Enabled AndAlso Not (modUtilForForm.GetSelectedValue(cmbDefaultIconName) Is Nothing) Then
			Dim s As String = modUtilForForm.GetSelectedValue(Me.cmbDefaultIconName)
			If Not (s Is Nothing) AndAlso s.Length > 0 Then
				Dim node As clsVdmNodeIfo = Me.mDefaultPrjNodes.GetNodeByKey(s)
				If Not (node Is Nothing) Then
					param.DefaultIconName = node.AliasName
					param.DefaultIconSignature = node.Signature
				End If
			End If
		End If

		' A disabled combo or one with no selection stores an empty name.
		If Me.cmbDefaultVarName.Enabled AndAlso Not (modUtilForForm.GetSelectedValue(Me.cmbDefaultVarName) Is Nothing) Then
			param.DefaultVarName = modUtilForForm.GetSelectedValue(Me.cmbDefaultVarName)
		Else
			param.DefaultVarName = ""
		End If
		' The server file path is stored in every mode.
		param.DefaultFilePath = Me.txtDefaultServerFilePath.Text

		If Me.cmbDefaultColname.Enabled AndAlso Not (modUtilForForm.GetSelectedValue(Me.cmbDefaultColname) Is Nothing) Then
			param.DefaultColname = modUtilForForm.GetSelectedValue(Me.cmbDefaultColname)
		Else
			param.DefaultColname = ""
		End If

		'Determin the rows.
		Dim defaultRows As Integer
		' The row count is stored signed: the absolute value is positive when counting from the
		' beginning and negated when counting from the end. For example, "-3" gives 3 with Begin
		' checked and -3 with End checked. Text that fails conversion gives 0, and 0 stays 0
		' either way.
		Try
			defaultRows = Math.Abs(CInt(Me.txtDefaultRows.Text))
		Catch ex As InvalidCastException
			defaultRows = 0
		End Try
		If Me.rdoDefaultBegin.Checked Then
			param.DefaultRow = defaultRows
		Else
			param.DefaultRow = defaultRows * (-1)
		End If

		'Choice.
		If Me.rdoChoiceServerFile.Checked Then
			' This mirrors the default mapping, but the fallback here is "static", not "file".
			param.ChoiceMode = "file"
		ElseIf Me.rdoChoiceIcon.Checked AndAlso Me.rdoChoiceOtherIcon.Checked Then
			param.ChoiceMode = "icon"
		ElseIf Me.rdoChoiceIcon.Checked AndAlso Me.rdoChoiceThisIcon.Checked Then
			param.ChoiceMode = "input"
		Else
			param.ChoiceMode = "static"
		End If

		'Choice of Static.
		param.FieldChoice.Clear()
		Dim drow As DataGridViewRow
		' Committing pushes a cell still being edited into the grid, so the last typed value is
		' included. The new-row placeholder is skipped.
		Me.grdChoice.CommitEdit(DataGridViewDataErrorContexts.Commit)
		For Each drow In Me.grdChoice.Rows
			If (Not drow.IsNewRow) Then
				param.FieldChoice.Add(drow.Cells(0).Value)
			End If
		Next
		'Choice of Icon.
		If Me.txtChoiceProjectPath.Enabled Then
			' The folder is stored only while the box is enabled, which happens in icon plus
			' other-icon mode.
			param.ChoiceProjectFolder = Me.txtChoiceProjectPath.Text
		Else
			param.ChoiceProjectFolder = ""
		End If

		' Same lookup as for the default icon: both fields stay empty unless the selected key
		' resolves in mChoicePrjNodes.
		param.ChoiceIconName = ""
		param.ChoiceIconSignature = ""
		If Not (Me.mChoicePrjNodes Is Nothing) AndAlso Me.cmbChoiceIconName.Enabled AndAlso Not (modUtilForForm.GetSelectedValue(Me.cmbChoiceIconName) Is Nothing) Then
			Dim s As String = modUtilForForm.GetSelectedValue(Me.cmbChoiceIconName)
			If Not (s Is Nothing) AndAlso s.Length > 0 Then
				Dim node As clsVdmNodeIfo = Me.mChoicePrjNodes.GetNodeByKey(s)
				If Not (node Is Nothing) Then
					param.ChoiceIconName = node.AliasName
					param.ChoiceIconSignature = node.Signature
				End If
			End If
		End If

		If Me.cmbChoiceVarName.Enabled AndAlso Not (modUtilForForm.GetSelectedValue(Me.cmbChoiceVarName) Is Nothing) Then
			param.ChoiceVarName = modUtilForForm.GetSelectedValue(Me.cmbChoiceVarName)
		Else
			param.ChoiceVarName = ""
		End If
		param.ChoiceFilePath = Me.txtChoiceServerFilePath.Text

		If Me.cmbChoiceColname.Enabled AndAlso Not (modUtilForForm.GetSelectedValue(Me.cmbChoiceColname) Is Nothing) Then
			param.ChoiceColname = modUtilForForm.GetSelectedValue(Me.cmbChoiceColname)
		Else
			param.ChoiceColname = ""
		End If

		'Determin the rows.
		'	Choice of rows.
		Dim choiceRows As Integer
		' The range is stored as a From/To pair. With "5", Begin gives 1..5 and End gives -5..-1.
		' All forces the count to 0, as do non-numeric text and a literal "0", so the check below
		' writes 0..0.
		Try
			choiceRows = CInt(Me.txtChoiceRows.Text)
			If rdoChoiceAll.Checked Then
				choiceRows = 0
			ElseIf rdoChoiceBegin.Checked Then
				param.ChoiceRowFrom = 1
				param.ChoiceRowTo = Math.Abs(choiceRows)
			Else
				param.ChoiceRowFrom = Math.Abs(choiceRows) * (-1)
				param.ChoiceRowTo = -1
			End If
		Catch ex As InvalidCastException
			choiceRows = 0
		End Try
		' 0..0 is the all-rows marker that SetMement's range check reads back.
		If choiceRows = 0 Then
			param.ChoiceRowFrom = 0
			param.ChoiceRowTo = 0
		End If

		' ShowHelp is the inverse of the disable checkbox. The display is "popup" unless inline is
		' checked.
		param.ShowHelp = Not (Me.chkHelpDisable.Checked)
		param.HelpText = Me.txtHelp.Text
		If Me.rdoShowHelpInline.Checked Then
			param.HelpDisplay = "inline"
		Else
			param.HelpDisplay = "popup"
		End If

		' Both flags are set on every capture, and Cancel is disabled until the next SetMement
		' enables it again.
		param.IsConfigured = True
		param.IsValidConfigure = True

		Me.btnCancel.Enabled = False

		Return param
	End Function

	' override IOriginator
	Public Sub SetMement(ByVal mement As clsMement) Implements IOriginator.SetMement

		' A Nothing memento leaves the form unchanged.
		Dim param As clsParam = mement
		If param Is Nothing Then
			'For backup.
		Else
			Dim pList As ArrayList
			Dim imageNode As clsVdmNodeIfo

			Me.TreeName = param.TreeName
			Me.TreeKey = param.TreeKey

			' Kept False for the whole load and set True only after the last control has been
			' filled.
			mInUserInteractive = False

			' The cached static-default values are cleared so values from a previously loaded
			' param do not carry over.
			mLastStaticDefaultBoolean = Nothing
			mLastStaticDefaultString = Nothing
			mLastStaticDefaultInteger = Nothing
			mLastStaticDefaultFloat = Nothing

			'Control.
			Me.txtLabel.Text = param.FieldLabel
			' The control combo is rebound to the full list before FieldType is selected from it.
			Me.cmbControl.DataSource = Me.mDsControlAll
			Me.cmbControl.DisplayMember = "Display"
			Me.cmbControl.ValueMember = "Value"

			' When a limit is disabled, its text is cleared and its box disabled. When it is
			' enabled, the box's enabled state is not changed here.
			Me.chkMax.Checked = param.FieldMaxEnable
			If param.FieldMaxEnable Then
				Me.txtMax.Text = param.FieldMax
			Else
				Me.txtMax.Text = ""
				Me.txtMax.Enabled = False
			End If
			Me.chkMin.Checked = param.FieldMinEnable
			If param.FieldMinEnable Then
				Me.txtMin.Text = param.FieldMin
			Else
				Me.txtMin.Text = ""
				Me.txtMin.Enabled = False
			End If

			' The data type is selected before the control type and also recorded as the last
			' static default type. Nothing values leave the combos as they are.
			If Not (param.FieldDataType Is Nothing) Then
				SetSelectedValue(Me.cmbDataType, param.FieldDataType, True)
				Me.mLastStaticDefaultType = param.FieldDataType
			End If
			If Not (param.FieldType Is Nothing) Then
				SetSelectedValue(Me.cmbControl, param.FieldType, True)
			End If

			Me.chkSelectFile.Checked = param.SelectFileOrFolder

			SetSelectedValue(Me.cmbSelectTargetFolder, param.SelectTargetFolderType, True)

			Me.txtSelectTargetFolder.Text = param.SelectTargetFolder

			Me.txtSelectFilePattern.Text = param.SelectFilePattern

			' The control-type layout runs after the control type, data type and file-selection
			' settings are in place. The combo change handler calls the same method.
			Call Me.changeForControlType()


			'Default Value.
			Me.mNodeKey = param.NodeKey
			' The node is looked up in the shared modUtilForForm.Nodes. When it is found, its
			' ParentVars become the variable list for both "this icon" combos.
			Me.mNode = modUtilForForm.Nodes.GetNodeByKey(Me.mNodeKey)

			'For default value.
			If Not (Me.mNode Is Nothing) Then
				Dim varname As String
				Dim i As Integer

				' The upper bound is Count - 1, so the array holds Count entries and is empty when
				' there are no parent variables. Each entry uses the variable name as both display
				' text and value.
				Me.mThisIconVarnameDs = New clsDataSource(Me.mNode.ParentVars.Count - 1) {}
				For i = 0 To Me.mNode.ParentVars.Count - 1
					varname = Me.mNode.ParentVars(i)
					Me.mThisIconVarnameDs(i) = New clsDataSource(varname, varname)
				Next i

				Me.cmbChoiceInputVarname.DataSource = Me.mThisIconVarnameDs

				Me.cmbDefaultInputVarname.DataSource = Me.mThisIconVarnameDs
				Me.cmbDefaultInputVarname.DisplayMember = "Display"
				Me.cmbDefaultInputVarname.ValueMember = "Value"
			End If


			'Default Value of Static.
			pList = param.LoadPreset()
			' The preset list refills the static default combo. When the param has no choices yet,
			' the presets also seed FieldChoice, so the choice grid below shows them.
			Me.cmbDefaultStatic.Items.Clear()
			If Not (pList Is Nothing) Then
				Dim value As String
				Dim doSet As Boolean

				doSet = (param.FieldChoice.Count = 0)
				For Each value In pList
					Me.cmbDefaultStatic.Items.Add(value)
					If doSet Then
						param.FieldChoice.Add(value)
					End If
				Next

			End If
			' The default is assigned as text, so a value missing from the preset list is still
			' shown.
			Me.cmbDefaultStatic.Text = param.FieldDefault
			' An unknown or missing mode selects static.
			Select Case (param.DefaultMode)
				Case "icon"
					Me.rdoDefaultIcon.Checked = True
					Me.rdoDefaultOtherIcon.Checked = True
				Case "input"
					Me.rdoDefaultIcon.Checked = True
					Me.rdoDefaultThisIcon.Checked = True
				Case "file"
					Me.rdoDefaultServerFile.Checked = True
				Case Else
					Me.rdoDefaultStatic.Checked = True
			End Select


			'Default Value of Icon.
			Me.txtDefaultProjectPath.Text = param.DefaultProjectFolder
			' The path handler runs explicitly before icon names are installed from
			' mDefaultPrjNodes.
			Call Me.txtDefaultPathChanged()

			Call Me.installIconNames(Me.cmbDefaultIconName)
			If Not (Me.mDefaultPrjNodes Is Nothing) Then
				Dim key, key2 As String
				Dim doneName As Boolean

				doneName = False
				' The icon is matched by alias name first, and by signature only if no name
				' matched. Every match is selected and its change handler run, so when names
				' repeat, the last matching key stays selected.
				For Each key In Me.mDefaultPrjNodes.Keys
					imageNode = Me.mDefaultPrjNodes.GetNodeByKey(key)
					If imageNode.AliasName = param.DefaultIconName Then
						modUtilForForm.SetSelectedValue(Me.cmbDefaultIconName, imageNode.Key, False)
						Call Me.cmbDefaultIconNameChanged()
						doneName = True
					End If
				Next

				If Not doneName Then
					For Each key2 In Me.mDefaultPrjNodes.Keys
						imageNode = Me.mDefaultPrjNodes.GetNodeByKey(key2)
						If imageNode.Signature = param.DefaultIconSignature Then
							modUtilForForm.SetSelectedValue(Me.cmbDefaultIconName, imageNode.Key, False)
							Call Me.cmbDefaultIconNameChanged()
							doneName = True
						End If
					Next
				End If
			End If

			' The variable is selected after the icon, once the icon's change handler has run.
			If Not (param.DefaultVarName Is Nothing) Then
				modUtilForForm.SetSelectedValue(Me.cmbDefaultVarName, param.DefaultVarName, False)
				Call Me.cmbDefaultVarNameChanged()
			End If
			Me.txtDefaultServerFilePath.Text = param.DefaultFilePath

			If Not (param.DefaultColname Is Nothing) Then
				modUtilForForm.SetSelectedValue(cmbDefaultColname, param.DefaultColname, False)
			End If
			'Default rows.
			If param.DefaultRow < 0 Then
				' The sign of DefaultRow chooses the radio. For example, -4 selects End and shows
				' "4", while 0 selects Begin with an empty box.
				Me.rdoDefaultEnd.Checked = True
				Me.txtDefaultRows.Text = Math.Abs(param.DefaultRow)
			ElseIf param.DefaultRow = 0 Then
				Me.rdoDefaultBegin.Checked = True
				Me.txtDefaultRows.Text = ""
			Else
				Me.rdoDefaultBegin.Checked = True
				Me.txtDefaultRows.Text = param.DefaultRow
			End If

			' An unknown or missing mode selects static, matching GetMement's fallback for
			' choices.
			Select Case (param.ChoiceMode)
				Case "icon"
					Me.rdoChoiceIcon.Checked = True
					Me.rdoChoiceOtherIcon.Checked = True
				Case "input"
					Me.rdoChoiceIcon.Checked = True
					Me.rdoChoiceThisIcon.Checked = True
				Case "file"
					Me.rdoChoiceServerFile.Checked = True
				Case Else
					Me.rdoChoiceStatic.Checked = True
			End Select


			'Choice of Static.
			Me.grdChoice.Rows.Clear()
			' The grid is rebuilt with one row per FieldChoice value. CreateCells gives each row
			' the grid's column layout before cell 0 is filled.
			Dim drow As DataGridViewRow
			For Each value As String In param.FieldChoice
				drow = New DataGridViewRow()
				drow.CreateCells(Me.grdChoice)
				drow.Cells(0).Value = value
				Me.grdChoice.Rows.Add(drow)
			Next
			'Choice of Icon.
			Me.txtChoiceProjectPath.Text = param.ChoiceProjectFolder
			' The choice icon is restored the same way as the default icon: by alias name first,
			' then by signature.
			Call Me.txtChoicePathChanged()

			Call Me.installIconNames(Me.cmbChoiceIconName)
			If Not (Me.mChoicePrjNodes Is Nothing) Then
				Dim key, key2 As String
				Dim doneName As Boolean

				doneName = False
				For Each key In Me.mChoicePrjNodes.Keys
					imageNode = Me.mChoicePrjNodes.GetNodeByKey(key)
					If imageNode.AliasName = param.ChoiceIconName Then
						modUtilForForm.SetSelectedValue(Me.cmbChoiceIconName, imageNode.Key, False)
						Call Me.cmbChoiceIconNameChanged()
						doneName = True
					End If
				Next

				If Not doneName Then
					For Each key2 In Me.mChoicePrjNodes.Keys
						imageNode = Me.mChoicePrjNodes.GetNodeByKey(key2)
						If imageNode.Signature = param.ChoiceIconSignature Then
							modUtilForForm.SetSelectedValue(Me.cmbChoiceIconName, imageNode.Key, False)
							Call Me.cmbChoiceIconNameChanged()
							doneName = True
						End If
					Next
				End If
			End If

			If Not (param.ChoiceVarName Is Nothing) Then
				modUtilForForm.SetSelectedValue(Me.cmbChoiceVarname, param.ChoiceVarName, False)
				Call Me.cmbChoiceVarnameChanged()
			End If
			Me.txtChoiceServerFilePath.Text = param.ChoiceFilePath

			If Not (param.ChoiceColname Is Nothing) Then
				modUtilForForm.SetSelectedValue(Me.cmbChoiceColname, param.ChoiceColname, False)
			End If
			'Choice range.
			If param.ChoiceRowFrom = 0 AndAlso param.ChoiceRowFrom = param.ChoiceRowTo Then
				' 0..0 selects All and disables the rows box. A negative From selects End and
				' shows |From|. Otherwise Begin shows |To|, so 1..5 displays "5".
				Me.rdoChoiceAll.Checked = True
				Me.txtChoiceRows.Text = ""
				Me.txtChoiceRows.Enabled = False
			ElseIf param.ChoiceRowFrom < 0 Then
				Me.rdoChoiceEnd.Checked = True
				Me.txtChoiceRows.Text = Math.Abs(param.ChoiceRowFrom)
			Else
				Me.rdoChoiceBegin.Checked = True
				Me.txtChoiceRows.Text = Math.Abs(param.ChoiceRowTo)
			End If

			Me.txtHelp.Text = param.HelpText
			Me.chkHelpDisable.Checked = Not (param.ShowHelp)

			' Any value other than "inline" shows the help as a popup.
			Select Case (param.HelpDisplay)
				Case "inline"
					Me.rdoShowHelpInline.Checked = True
				Case Else
					Me.rdoShowHelpPopup.Checked = True
			End Select

			' Cancel is enabled again, and interactivity is restored only as the last step of the
			' load.
			Me.mInitialized = True
			Me.btnCancel.Enabled = True
			mInUserInteractive = True
		End If
	End Sub

	''' <summary>
	''' Events for a button losing its check are ignored, so each switch is handled once, for the
	''' newly checked button. The top group (static, icon, server file) and the icon sub-group
	''' (other, this) set separate flags, so the sub-choice survives changes to the top group.
	''' </summary>
	Private Sub defaultCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
		Dim rdo As RadioButton = CType(sender, RadioButton)

		If Not (rdo.Checked) Then
			Return
		End If

		Select Case (rdo.Name)
			Case rdoDefaultStatic.Name
				Me.mFlgDefaultStatic = True
				Me.mFlgDefaultIcon = False
				Me.mFlgDefaultServerFile = False
			Case rdoDefaultIcon.Name
				Me.mFlgDefaultStatic = False
				Me.mFlgDefaultIcon = True
				Me.mFlgDefaultServerFile = False
			Case rdoDefaultOtherIcon.Name
				Me.mFlgDefaultOtherIcon = True
				Me.mFlgDefaultThisIcon = False
			Case rdoDefaultThisIcon.Name
				Me.mFlgDefaultOtherIcon = False
				Me.mFlgDefaultThisIcon = True
			Case rdoDefaultServerFile.Name
				Me.mFlgDefaultStatic = False
				Me.mFlgDefaultIcon = False
				Me.mFlgDefaultServerFile = True
		End Select

		Call Me.toggleDefaultControlEnable()
	End Sub
	''' <summary>
	''' Enablement comes only from the flags. The project path, folder button and icon combo need
	''' both icon and other icon. The variable combo needs only icon. The column, begin/end and row
	''' controls need icon or server file.
	''' </summary>
	Private Sub toggleDefaultControlEnable()
		Me.cmbDefaultStatic.Enabled = Me.mFlgDefaultStatic

		Me.cmbDefaultInputVarname.Enabled = Me.mFlgDefaultStatic
		Me.btnDefaultInputColname.Enabled = Me.mFlgDefaultStatic

		'Icon.
		Me.rdoDefaultOtherIcon.Enabled = Me.mFlgDefaultIcon
		Me.rdoDefaultThisIcon.Enabled = Me.mFlgDefaultIcon
		Me.txtDefaultProjectPath.Enabled = (Me.mFlgDefaultIcon AndAlso Me.mFlgDefaultOtherIcon)
		Me.btnDefaultOpenFolderDialog.Enabled = (Me.mFlgDefaultIcon AndAlso Me.mFlgDefaultOtherIcon)
		Me.cmbDefaultIconName.Enabled = (Me.mFlgDefaultIcon AndAlso Me.mFlgDefaultOtherIcon)
		Me.cmbDefaultVarName.Enabled = Me.mFlgDefaultIcon

		'Server file.
		Me.txtDefaultServerFilePath.Enabled = Me.mFlgDefaultServerFile
		Me.btnDefaultOpenFileDialog.Enabled = Me.mFlgDefaultServerFile
		Me.cmbDefaultColname.Enabled = (Me.mFlgDefaultIcon OrElse Me.mFlgDefaultServerFile)
		Me.rdoDefaultBegin.Enabled = (Me.mFlgDefaultIcon OrElse Me.mFlgDefaultServerFile)
		Me.rdoDefaultEnd.Enabled = (Me.mFlgDefaultIcon OrElse Me.mFlgDefaultServerFile)
		Me.txtDefaultRows.Enabled = (Me.mFlgDefaultIcon OrElse Me.mFlgDefaultServerFile)

		' These reloads follow the sub-group flags alone, so they can run even when icon mode is
		' off.
		If Me.mFlgDefaultThisIcon AndAlso (Not (Me.mNode Is Nothing)) Then
			Me.installVariableOfIcon(Nothing, Me.cmbDefaultVarName, modUtilForForm.Nodes)
		End If

		If Me.mFlgDefaultOtherIcon Then
			Me.installIconNames(Me.cmbDefaultIconName)
			If Not (Me.mDefaultPrjNodes Is Nothing) Then
				Me.installVariableOfIcon(Me.cmbDefaultIconName, Me.cmbDefaultVarName, Me.mDefaultPrjNodes)
			End If
		End If
	End Sub

	''' <summary>
	''' Same scheme as the default handler, for the choice radio groups.
	''' </summary>
	Private Sub choiceCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
		Dim rdo As RadioButton = CType(sender, RadioButton)

		If Not (rdo.Checked) Then
			Return
		End If

		Select Case (rdo.Name)
			Case rdoChoiceStatic.Name
				Me.mFlgChoiceStatic = True
				Me.mFlgChoiceIcon = False
				Me.mFlgChoiceServerFile = False
			Case rdoChoiceIcon.Name
				Me.mFlgChoiceStatic = False
				Me.mFlgChoiceIcon = True
				Me.mFlgChoiceServerFile = False
			Case rdoChoiceOtherIcon.Name
				Me.mFlgChoiceOtherIcon = True
				Me.mFlgChoiceThisIcon = False
			Case rdoChoiceThisIcon.Name
				Me.mFlgChoiceOtherIcon = False
				Me.mFlgChoiceThisIcon = True
			Case rdoChoiceServerFile.Name
				Me.mFlgChoiceStatic = False
				Me.mFlgChoiceIcon = False
				Me.mFlgChoiceServerFile = True
		End Select

		Call Me.toggleChoiceControlEnable()
	End Sub
	Private Sub toggleChoiceControlEnable()
		Me.grdChoice.Enabled = Me.mFlgChoiceStatic

		Me.cmbChoiceInputVarname.Enabled = Me.mFlgChoiceStatic
		Me.btnChoiceInputColname.Enabled = Me.mFlgChoiceStatic

		'Icon.
		Me.rdoChoiceOtherIcon.Enabled = Me.mFlgChoiceIcon
		Me.rdoChoiceThisIcon.Enabled = Me.mFlgChoiceIcon
		Me.txtChoiceProjectPath.Enabled = (Me.mFlgChoiceIcon AndAlso Me.mFlgChoiceOtherIcon)
		Me.btnChoiceOpenFolderDialog.Enabled = (Me.mFlgChoiceIcon AndAlso Me.mFlgChoiceOtherIcon)
		Me.cmbChoiceIconName.Enabled = (Me.mFlgChoiceIcon AndAlso Me.mFlgChoiceOtherIcon)
		Me.cmbChoiceVarname.Enabled = Me.mFlgChoiceIcon

		'Server file.
		Me.txtChoiceServerFilePath.Enabled = Me.mFlgChoiceServerFile
		Me.btnChoiceOpenFileDialog.Enabled = Me.mFlgChoiceServerFile
		Me.cmbChoiceColname.Enabled = (Me.mFlgChoiceIcon OrElse Me.mFlgChoiceServerFile)
		Me.rdoChoiceBegin.Enabled = (Me.mFlgChoiceIcon OrElse Me.mFlgChoiceServerFile)
		Me.rdoChoiceEnd.Enabled = (Me.mFlgChoiceIcon OrElse Me.mFlgChoiceServerFile)
		Me.rdoChoiceAll.Enabled = (Me.mFlgChoiceIcon OrElse Me.mFlgChoiceServerFile)
		' The rows box is also disabled while All is checked, and its text is cleared below.
		Me.txtChoiceRows.Enabled = ((Me.mFlgChoiceIcon OrElse Me.mFlgChoiceServerFile) AndAlso Not (Me.rdoChoiceAll.Checked))

		If Me.mFlgChoiceThisIcon AndAlso (Not (Me.mNode Is Nothing)) Then
			Me.installVariableOfIcon(Nothing, Me.cmbChoiceVarname, modUtilForForm.Nodes)
		End If

		If Me.mFlgChoiceOtherIcon Then
			Me.installIconNames(Me.cmbChoiceIconName)
			If Not (Me.mChoicePrjNodes Is Nothing) Then
				Me.installVariableOfIcon(Me.cmbChoiceIconName, Me.cmbChoiceVarname, Me.mChoicePrjNodes)
			End If
		End If

		If Me.rdoChoiceAll.Checked Then
			Me.txtChoiceRows.Text = ""
		End If
	End Sub

	''' <summary>
	''' A change in either the control combo or the data-type combo rebuilds the control-type
	''' layout.
	''' </summary>
	Private Sub cmbControlAndDataType_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs)

		Call Me.changeForControlType()

	End Sub
End Class
