' Declares the controls and private state of frmParam, a Windows form that also implements
' IObservable, IOriginator and IForm. Controls are held in WithEvents fields, so handler methods
' can attach to them through Handles clauses. The private fields hold the state for one node: its
' key and data, arrays of clsDataSource, paired Default and Choice mode flags and tab pages, and
' the last static default value kept per type. Dispose releases the components container before
' the base form disposes itself.
Imports VMX.Dom
Imports VMX.Dom.Specialized
Imports VMX.Common
Imports VMX.Common.Specialized
Imports VMX.Form
Imports System.Windows.Forms.Control


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmParam
    Inherits System.Windows.Forms.Form
    Implements IObservable
    Implements IOriginator
    Implements IForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even when components.Dispose throws, so the form's
        ' own handle and controls are still released.
        Try
            ' Components are released only on an explicit Dispose, where disposing is True, and
            ' not from a finalizer. The Nothing check covers a form that never created a
            ' components container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Each WithEvents field rewires its handlers when assigned: the old control's Handles-bound
    ''' handlers are detached and the new control's are attached.
    ''' </summary>
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents grdChoice As System.Windows.Forms.DataGridView
    Friend WithEvents btnChoiceInputColname As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cmbChoiceInputVarname As System.Windows.Forms.ComboBox
    Friend WithEvents dlgFolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents dlgOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnDefaultInputColname As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cmbDefaultInputVarname As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDefaultStatic As System.Windows.Forms.ComboBox
    Friend WithEvents ChoiceItem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tbHelp As System.Windows.Forms.TabPage
    Friend WithEvents chkHelpDisable As System.Windows.Forms.CheckBox
    Friend WithEvents txtHelp As System.Windows.Forms.TextBox
    Friend WithEvents rdoChoiceAll As System.Windows.Forms.RadioButton
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents chkMax As System.Windows.Forms.CheckBox
    Friend WithEvents chkMin As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbSelectTargetFolder As System.Windows.Forms.ComboBox
    Friend WithEvents chkSelectFile As System.Windows.Forms.CheckBox
    Friend WithEvents btnFileSelectOpenFolderDialog As System.Windows.Forms.Button
    Friend WithEvents txtSelectTargetFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtSelectFilePattern As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    ''' <summary>
    ''' This field's type is prjVMXGuiApp.clsWarnProvider, not a System.Windows.Forms type like the
    ''' other controls.
    ''' </summary>
    Friend WithEvents warnProvider As prjVMXGuiApp.clsWarnProvider
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rdoShowHelpInline As System.Windows.Forms.RadioButton
    Friend WithEvents rdoShowHelpPopup As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Unlike every other field here, this array is Public, so code outside the form can read or
    ''' replace it.
    ''' </summary>
    Public controllist() As System.Windows.Forms.Control

    ''' <summary>
    ''' Arrays declared without a size start as Nothing, so code that indexes these must assign them
    ''' first.
    ''' </summary>
    Private mLastNames() As String
    Private mLastKeys() As String
    ''' <summary>
    ''' These three arrays are also Nothing until assigned, which is a different state from a
    ''' zero-length array for any length check.
    ''' </summary>
    Private mDsControlAll() As clsDataSource
    Private mDsControlBool() As clsDataSource
    Private mDsControlNumeric() As clsDataSource

    Private mFlgDefaultStatic As Boolean  'Defaultのデータ固定値指定が選択されているか？
    Private mFlgDefaultIcon As Boolean    'Defaultのアイコン指定が選択されているか
    Private mFlgDefaultThisIcon As Boolean '　Defaultが当該Node、あるいは子Nodeのアイコンが選択されているか
    Private mFlgDefaultOtherIcon As Boolean '　Defaultがその他のアイコンが選択されているか
    Private mFlgDefaultServerFile As Boolean 'Defaultがプロジェクトのファイル指定として選択されているか
    Private mFlgChoiceStatic As Boolean  'Choiceのデータ固定値指定が選択されているか
    Private mFlgChoiceIcon As Boolean    'Choiceのアイコン指定が選択されているか
    Private mFlgChoiceThisIcon As Boolean '　Choiceが当該Node、あるいは子Nodeのアイコンが選択されているか
    Private mFlgChoiceOtherIcon As Boolean '　Choiceがその他のアイコンが選択されているか
    Private mFlgChoiceServerFile As Boolean 'Choiceがプロジェクトのファイル指定として選択されているか

    Private mFlgSelectFile As Boolean 'Nodeがファイル選択として扱われているかを表すフラグ
    Private mNodeKey As Integer     'このデータ処理の対象となっているVdmNodeのID
    Private mNode As clsVdmNodeIfo '　上のIDを持つデータ

    Private mThisIconVarnameDs() As clsDataSource

    Private mChoicePrjNodes As clsVdmNodeIfoCollection
    Private mDefaultPrjNodes As clsVdmNodeIfoCollection

    Private mChoiceTabPage As System.Windows.Forms.TabPage
    Private mDefaultTabPage As System.Windows.Forms.TabPage

    Private mObservable As clsObservable

    ''' <summary>
    ''' A non-generic Hashtable holds keys and values as Object, so readers must cast entries back
    ''' to their real types.
    ''' </summary>
    Private mThisIconDs As Hashtable
    Private mCandidate As ArrayList 'データを初期化したとき、Visible=FalseだったTabPageはここに退避
    Private mInitTabPages As ArrayList 'データの初期化処理で初期化したTabPageは毎回Visible==Trueにしておく

    ''' <summary>
    ''' All five last-value fields are String, including the Integer, Float and Boolean ones, so
    ''' those keep their text rather than a parsed value.
    ''' </summary>
    Private mLastStaticDefaultString As String
    Private mLastStaticDefaultInteger As String
    Private mLastStaticDefaultFloat As String
    Private mLastStaticDefaultBoolean As String
    Private mLastStaticDefaultType As String

    '   ユーザインタラクティブに入力されているかいないか？
    '   (帰ってくる値を参照されたい)
    Private mInUserInteractive As Boolean

End Class
