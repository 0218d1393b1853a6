' Sets up the parameter-editing form. The constructor binds the dropdowns to fixed value/display
' lists, wires shared handlers to groups of text boxes and radio buttons, seeds the flag and cache
' fields, and then runs the enable-state and control-type routines that read those fields. Order
' matters: the flags are assigned before toggleChoiceControlEnable and toggleDefaultControlEnable
' run, and before the radio buttons are checked, which fires the handlers already attached.
' TreeKey and TreeName store backslash-separated paths as string arrays and rebuild the paths on
' read. Input errors are reported through errProvider, which is linked to the checked controls at
' the end of setup.
Partial Public Class frmParam
    Inherits System.Windows.Forms.Form
    Implements IObservable
    Implements IOriginator
    Implements IForm

#Region "定数"
#End Region
#Region "変数"

    ' 画面での値を動的な情報のため、念のため初期化済フラグを別途設定
    Private mInitialized As Boolean = False

    ''' <summary>ツリー選択時にxmlノードをキーにしてフォームデータを取得するために使用</summary>
    Private mFormDataSources As Hashtable


    ''' <summary>「ヘルプ」の際の画面の見え方</summary>
    Private mShowHelp As String

#End Region
#Region "その他"
#End Region
    ''' <summary>
    ''' Runs InitializeComponent first because every later step reads controls it creates, and the
    ''' form needs a direct child named TopPanel for the next lines.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        '' 全てのコントロールの格納
        ReDim controllist(Me.Controls("TopPanel").Controls.Count - 1)
        ' ReDim gives an upper bound of Count - 1, so the array has exactly one slot per TopPanel
        ' child, and CopyTo fills it from index 0.
        Me.Controls("TopPanel").Controls.CopyTo(controllist, 0)
        ''Observer関連の設定
        mObservable = New clsObservable(Me)
        ''tbParamのタブページのコレクションから項目を追加する。
        mInitTabPages = New ArrayList
        Dim tab As TabPage
        ' Records the tab pages of tbParam in mInitTabPages in their design-time order.
        For Each tab In tbParam.TabPages
            mInitTabPages.Add(tab)
        Next

        ''controlのドロップダウンリスト項目
        Dim dscc() As clsDataSource = {New clsDataSource("select", "ドロップダウンメニュー"), _
                                       New clsDataSource("radio", "ラジオボタン"), _
                                       New clsDataSource("checkbox", "チェックボックス"), _
                                       New clsDataSource("text", "テキストボックス")}
        ' Only dscc is bound to cmbControl here; these one-item lists for boolean and numeric data
        ' are kept in fields for later rebinding.
        Dim dscb() As clsDataSource = {New clsDataSource("radio", "ラジオボタン")}
        Dim dscn() As clsDataSource = {New clsDataSource("text", "テキストボックス")}
        With cmbControl
            ' With ValueMember "Value", SelectedValue yields the internal key such as "select",
            ' while the list shows the Display text.
            .DataSource = dscc
            .ValueMember = "Value"
            .DisplayMember = "Display"
            .DropDownStyle = ComboBoxStyle.DropDownList
        End With
        mDsControlAll = dscc
        mDsControlBool = dscb
        mDsControlNumeric = dscn
        ' コントロールの初期値を設定する。
        modUtilForForm.SetSelectedValue(cmbControl, "select", True)
        AddHandler cmbControl.SelectionChangeCommitted, AddressOf cmbControlAndDataType_SelectedValueChanged
        ' SelectionChangeCommitted fires only on a user pick, not when code sets the value.
        ' cmbDataType also gets a SelectedValueChanged handler below, so one user pick on it can
        ' reach the same handler through both events.
        AddHandler cmbDataType.SelectionChangeCommitted, AddressOf cmbControlAndDataType_SelectedValueChanged

        ''データタイプのドロップダウンリストの設定
        Dim dsdt() As clsDataSource = {New clsDataSource("string", "文字列"), _
                                       New clsDataSource("integer", "整数"), _
                                       New clsDataSource("float", "実数"), _
                                       New clsDataSource("boolean", "真偽値")}
        With cmbDataType
            .DataSource = dsdt
            .ValueMember = "Value"
            .DisplayMember = "Display"
            .DropDownStyle = ComboBoxStyle.DropDownList
        End With
        ' コントロールの初期値を設定する。
        modUtilForForm.SetSelectedValue(cmbDataType, "string", True)
        'フォルダ選択用コンボボックスの設定
        Dim dsSelectTargetFolder() As clsDataSource = {New clsDataSource("data", "入力データフォルダ"), _
                                                       New clsDataSource("webDataDir", "webDataDir"), _
                                                       New clsDataSource("webModelDir", "webModelDir"), _
                                                       New clsDataSource("static", "その他指定フォルダ")}
        ' No DropDownStyle is set here, so this combo keeps the default editable style, unlike the
        ' other fixed lists.
        With cmbSelectTargetFolder
            .DataSource = dsSelectTargetFolder
            .ValueMember = "Value"
            .DisplayMember = "Display"
            ' コントロールの初期値を設定する。
            modUtilForForm.SetSelectedValue(cmbSelectTargetFolder, "data", True)
        End With


        ''イベントハンドラの登録。入力データタブの設定
        AddHandler cmbDataType.SelectedValueChanged, AddressOf cmbControlAndDataType_SelectedValueChanged

        ''イベントハンドラの登録。パラメタ指定タブの設定
        AddHandler txtMax.TextChanged, AddressOf txtInteger_TextChanged
        ' The max and min boxes share one pair of handlers for integer text and its validation.
        AddHandler txtMin.TextChanged, AddressOf txtInteger_TextChanged
        AddHandler txtMax.Validating, AddressOf txtInteger_Validating
        AddHandler txtMin.Validating, AddressOf txtInteger_Validating

        ''イベントハンドラの登録。初期設定タブの設定
        AddHandler rdoDefaultStatic.CheckedChanged, AddressOf defaultCheckedChanged
        ' All seven default-tab radio buttons share defaultCheckedChanged.
        AddHandler rdoDefaultIcon.CheckedChanged, AddressOf defaultCheckedChanged
        AddHandler rdoDefaultOtherIcon.CheckedChanged, AddressOf defaultCheckedChanged
        AddHandler rdoDefaultThisIcon.CheckedChanged, AddressOf defaultCheckedChanged
        AddHandler rdoDefaultServerFile.CheckedChanged, AddressOf defaultCheckedChanged
        AddHandler rdoDefaultBegin.CheckedChanged, AddressOf defaultCheckedChanged
        AddHandler rdoDefaultEnd.CheckedChanged, AddressOf defaultCheckedChanged

        ''イベントハンドラの登録。付加情報タブの設定
        AddHandler rdoChoiceStatic.CheckedChanged, AddressOf choiceCheckedChanged
        ' The eight choice-tab radio buttons, including rdoChoiceAll, share choiceCheckedChanged.
        AddHandler rdoChoiceIcon.CheckedChanged, AddressOf choiceCheckedChanged
        AddHandler rdoChoiceOtherIcon.CheckedChanged, AddressOf choiceCheckedChanged
        AddHandler rdoChoiceThisIcon.CheckedChanged, AddressOf choiceCheckedChanged
        AddHandler rdoChoiceServerFile.CheckedChanged, AddressOf choiceCheckedChanged
        AddHandler rdoChoiceBegin.CheckedChanged, AddressOf choiceCheckedChanged
        AddHandler rdoChoiceEnd.CheckedChanged, AddressOf choiceCheckedChanged
        AddHandler rdoChoiceAll.CheckedChanged, AddressOf choiceCheckedChanged

        ''イベントハンドラの登録。初期設定タブの設定
        AddHandler txtDefaultServerFilePath.TextChanged, AddressOf txtDefaultPath_TextChanged
        AddHandler txtDefaultProjectPath.TextChanged, AddressOf txtDefaultPath_TextChanged

        ''イベントハンドラの登録。付加情報タブの設定
        AddHandler txtChoiceServerFilePath.TextChanged, AddressOf txtChoicePath_TextChanged
        AddHandler txtChoiceProjectPath.TextChanged, AddressOf txtChoicePath_TextChanged

        AddHandler btnCancel.Click, AddressOf cancelButton_Click

        ''デフォルト値の設定
        mNodeKey = 0

        ' These are the start-up defaults. The static value is on, and this-icon is on while
        ' other-icon is off. The choice tab below uses the same pattern.
        mFlgDefaultStatic = True
        mFlgDefaultIcon = False
        mFlgDefaultThisIcon = True
        mFlgDefaultOtherIcon = False
        mFlgDefaultServerFile = False

        mFlgChoiceStatic = True
        mFlgChoiceIcon = False
        mFlgChoiceThisIcon = True
        mFlgChoiceOtherIcon = False
        mFlgChoiceServerFile = False

        mFlgSelectFile = False

        mThisIconVarnameDs = Nothing
        mChoicePrjNodes = Nothing
        mDefaultPrjNodes = Nothing
        mChoiceTabPage = Nothing
        mDefaultTabPage = Nothing

        mCandidate = Nothing

        mLastStaticDefaultString = Nothing
        mLastStaticDefaultInteger = Nothing
        mLastStaticDefaultFloat = Nothing
        ' Unlike the other cached static defaults, which start as Nothing, the boolean one starts
        ' as the text form of False.
        mLastStaticDefaultBoolean = CType(False, String)
        mLastStaticDefaultType = Nothing

        mInUserInteractive = False

        ''Enabled状態の設定
        toggleChoiceControlEnable()
        toggleDefaultControlEnable()

        ' The handlers are already attached, so checking these runs defaultCheckedChanged and
        ' choiceCheckedChanged during construction.
        rdoDefaultBegin.Checked = True
        rdoChoiceAll.Checked = True

        ''DisplayMemberプロパティの設定

        ''初期設定タブ
        With cmbDefaultIconName
            ' No DataSource is assigned here. Only the member names and style are fixed, so lists
            ' bound later display and return the right properties.
            .ValueMember = "Value"
            .DisplayMember = "Display"
            .DropDownStyle = ComboBoxStyle.DropDownList
        End With

        ' The column-name combos keep the editable style, so text not in the list can be typed.
        With cmbDefaultColname
            .ValueMember = "Value"
            .DisplayMember = "Display"
        End With

        With cmbDefaultVarName
            .ValueMember = "Value"
            .DisplayMember = "Display"
            .DropDownStyle = ComboBoxStyle.DropDownList
        End With

        With cmbDefaultInputVarname
            .ValueMember = "Value"
            .DisplayMember = "Display"
            .DropDownStyle = ComboBoxStyle.DropDownList
        End With

        ''付加情報タブ
        With cmbChoiceIconName
            .ValueMember = "Value"
            .DisplayMember = "Display"
            .DropDownStyle = ComboBoxStyle.DropDownList
        End With

        With cmbChoiceInputVarname
            .ValueMember = "Value"
            .DisplayMember = "Display"
            .DropDownStyle = ComboBoxStyle.DropDownList
        End With

        With cmbChoiceColname
            .ValueMember = "Value"
            .DisplayMember = "Display"
        End With

        With cmbChoiceVarname
            .ValueMember = "Value"
            .DisplayMember = "Display"
            .DropDownStyle = ComboBoxStyle.DropDownList
        End With

        '' controlTypeコンボボックスの内容を初期化する。
        '' これを行わないとデータ型がbooleanときに
        '' タブ「付加情報」のコントロールグループが不必要な表示状態になる。
        changeForControlType()
        ' validationに際してfocusを移す許可
        chkMin.CausesValidation = False
        ' A control's Validating runs when focus moves to a control whose CausesValidation is
        ' True. Turning it off here lets the user tick chkMin or chkMax without first passing
        ' txtMin or txtMax validation.
        chkMax.CausesValidation = False
        ' Links errProvider to each control that can show an input error icon.
        modUtilForForm.attachError(errProvider, cmbDefaultIconName)
        modUtilForForm.attachError(errProvider, cmbDefaultVarName)
        modUtilForForm.attachError(errProvider, cmbDefaultColname)
        modUtilForForm.attachError(errProvider, txtDefaultServerFilePath)
        modUtilForForm.attachError(errProvider, cmbChoiceIconName)
        modUtilForForm.attachError(errProvider, cmbChoiceVarname)
        modUtilForForm.attachError(errProvider, cmbChoiceColname)
        modUtilForForm.attachError(errProvider, txtChoiceServerFilePath)
        modUtilForForm.attachError(errProvider, txtLabel)
        modUtilForForm.attachError(errProvider, txtMax)
        modUtilForForm.attachError(errProvider, txtMin)
    End Sub
    Public Property TreeKey() As String Implements IForm.TreeKey
        Get
            ' Rebuilds the path by joining the stored segments with a backslash.
            Return Join(mLastKeys, "\")
        End Get
        Set(ByVal Value As String)
            ' Splits on backslash, so "1\3\7" is stored as the three segments "1", "3" and "7",
            ' and the getter returns the same string.
            mLastKeys = Split(Value, "\")
        End Set
    End Property
    Public Property TreeName() As String Implements IForm.TreeName
        Get
            Return Join(mLastNames, "\")
        End Get
        Set(ByVal Value As String)
            ' Uses the same scheme as TreeKey, kept in mLastNames, so the display names and keys
            ' of a tree path are stored side by side.
            mLastNames = Split(Value, "\")
        End Set
    End Property
End Class
