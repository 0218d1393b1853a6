''' <summary>
''' Hosts the settings editor, with a tree pane on the left and one of ten detail panes on the
''' right. loadInit creates all of them and wires them together so that each IObservable in the set
''' gets each IObserver in the set attached, this form included. Panes and the tree call back
''' through UpdateStatus with NotifyCmd codes, and each OPEN_ or RESTORE_ command swaps the right
''' pane. Before the swap, the outgoing pane's state is saved to (or restored from) a memento in
''' clsSerializer, and the incoming pane then gets the memento stored under its tree key. The same
''' key drives late-bound calls on the host object that redraw arrows, color the route and blink the
''' selected node, while save writes every memento out and the clear command deletes result files
''' and reruns loadInit.
''' </summary>
Public Class frmMain
    Implements IObserver
    Implements IObservable


    ''' <summary>
    ''' Host object whose methods are resolved at run time. It is shared through static properties
    ''' on clsVdmNodeIfo and clsInternalProjectColumnInformation, so every node instance talks to
    ''' the same host.
    ''' </summary>
    Private mVmsObj As Object
    Private mRootPath As String
    Private mIconListFilePath As String

    ''' <summary>
    ''' Pane currently shown on the right. It is Nothing until the first loadRightPain call after
    ''' each loadInit, and saveForm and restoreForm skip their work while it is Nothing.
    ''' </summary>
    Private mCurrentForm As Form

    Private mTreeView As frmTree

    Private mMenuGroupForm As frmMenuGroup
    Private mMenuForm As frmMenu
    Private mMenuDetailForm As frmMenuDetail
    Private mIconForm As frmIcon
    Private mCommandForm As frmCommand
    Private mResultForm As frmResult
    Private mImportForm As frmImport
    Private mExportForm As frmExport
    Private mParamForm As frmParam
    Private mCacheForm As frmCache

    ''' <summary>
    ''' Key of the node the host is currently blinking. Values of 0 or below mean nothing is
    ''' blinking, so stopBlink is not called.
    ''' </summary>
    Private mLastSelectedNodeNo As Integer
    ''' <summary>
    ''' Set when loadInit hits a NullReferenceException or when the form has finished closing. It
    ''' makes the next loadInit close the form and makes FormClosing skip the save prompt.
    ''' </summary>
    Private mForceExit As Boolean
    ''' <summary>
    ''' Menu IDs from the first column of the icon list file, in file order. The first one chooses
    ''' the menu group opened at startup.
    ''' </summary>
    Private mIconKeys As ArrayList

    Private mNodes As clsVdmNodeIfoCollection
    Private mObservable As clsObservable
    Private mSerializer As clsSerializer

    ''' <summary>
    ''' Design-time size of topPanel, captured before any pane is loaded. loadRightPain shrinks the
    ''' panel back to this size before adding a pane's controls.
    ''' </summary>
    Private mDefaultRightPainSize As Size

    ''' <summary>
    ''' When False, UpdateStatus ignores every command and returns Nothing.
    ''' </summary>
    Private mIsActive As Boolean

    Public Sub New(ByVal vmsObj As Object, ByVal rootPath As String, ByVal iconListFilePath As String)
        InitializeComponent()
        mVmsObj = vmsObj
        mRootPath = rootPath
        mIconListFilePath = iconListFilePath
        ProjectRoot = rootPath
        ' Must be read before any loadRightPain call, because every later call resizes topPanel.
        mDefaultRightPainSize = Me.topPanel.Size
        IsActive = True
        clsVdmNodeIfo.VMSObj = vmsObj
        clsInternalProjectColumnInformation.VMSObj = vmsObj
    End Sub

    Public Property IsActive() As Boolean Implements IObserver.IsActive
        Get
            Return mIsActive
        End Get
        Set(ByVal value As Boolean)
            mIsActive = value
        End Set
    End Property

    ''' <summary>
    ''' Refills mIconKeys from a comma-separated file, keeping only rows with exactly three fields.
    ''' A missing path or missing file leaves the list empty. mIconKeys must already be created,
    ''' which loadInit does just before calling this.
    ''' </summary>
    Private Sub loadIconKeys()
        mIconKeys.Clear()

        If mIconListFilePath Is Nothing Then Return

        If Not My.Computer.FileSystem.FileExists(mIconListFilePath) Then
            Return
        End If

        ' Encoding.Default is the system's ANSI code page, so the file is expected in that
        ' encoding rather than UTF-8.
        Using MyReader As New FileIO.TextFieldParser( _
            mIconListFilePath, System.Text.Encoding.Default)

            MyReader.SetDelimiters(",")

            Dim currentRow As String()
            Dim menuVmxID As String
            Dim filename As String
            Dim memo As String

            While Not MyReader.EndOfData

                currentRow = MyReader.ReadFields()

                If currentRow.Length <> 3 Then
                    Continue While
                End If

                ' A non-numeric first field makes CInt throw here. That is not a
                ' NullReferenceException, so the catch in loadInit does not handle it.
                menuVmxID = CInt(currentRow(0))
                filename = currentRow(1)
                memo = currentRow(2)

                mIconKeys.Add(menuVmxID)
            End While

        End Using
    End Sub

    ''' <summary>
    ''' Builds or rebuilds the whole editor. Objects are created first, then cross-attached, then
    ''' filled from the node collection and the serializer, and finally the first menu group is
    ''' opened. The same method serves the initial Load and the clear command.
    ''' </summary>
    Private Sub loadInit()
        Try

            ' Set by an earlier failed load or by a finished close, so a rerun closes the form
            ' instead of rebuilding.
            If mForceExit Then
                Me.Close()
                Exit Sub
            End If

            ' Cleared so that the first loadRightPain below has no outgoing pane to save into the
            ' new serializer.
            mCurrentForm = Nothing
            ' A reload (初期化) replaces the panes, so the old ones are disposed and their errors no
            ' longer count.
            If mParamForm IsNot Nothing Then
                disposeChildForms()
                ' disposeChildForms leaves the tree alone, so it is disposed here separately.
                mTreeView.Dispose()
            End If

            mNodes = New clsVdmNodeIfoCollection(ProjectRoot)

            ' A new observable means observers attached to the previous one are dropped. The loops
            ' below attach them again.
            mObservable = New clsObservable(Me)
            mObservable.isNotifyMode = True

            mIconKeys = New ArrayList
            mSerializer = New clsSerializer(mNodes, ProjectRoot)

            mMenuGroupForm = New frmMenuGroup
            mMenuForm = New frmMenu
            mMenuDetailForm = New frmMenuDetail
            mIconForm = New frmIcon
            mCommandForm = New frmCommand
            mResultForm = New frmResult
            mImportForm = New frmImport
            mExportForm = New frmExport
            mParamForm = New frmParam
            mCacheForm = New frmCache
            mTreeView = New frmTree

            ' Pairs every object with every object, including itself. Each one that is IObservable
            ' attaches each one that is IObserver, so this form also listens to its own
            ' notifications and to those of every pane.
            For Each x In New Object() {Me, _
                                        mSerializer, _
                                        mTreeView, _
                                        mMenuGroupForm, _
                                        mMenuForm, _
                                        mMenuDetailForm, _
                                        mIconForm, _
                                        mCommandForm, _
                                        mImportForm, _
                                        mExportForm, _
                                        mResultForm, _
                                        mParamForm, _
                                        mCacheForm}

                For Each y In New Object() {Me, _
                                            mSerializer, _
                                            mTreeView, _
                                            mMenuGroupForm, _
                                            mMenuForm, _
                                            mMenuDetailForm, _
                                            mIconForm, _
                                            mCommandForm, _
                                            mImportForm, _
                                            mExportForm, _
                                            mResultForm, _
                                            mParamForm, _
                                            mCacheForm}
                    If TypeOf x Is IObserver AndAlso TypeOf y Is IObservable Then
                        Dim observer As IObserver = x
                        Dim observable As IObservable = y
                        observable.Attach(observer)
                    End If
                Next
            Next

            ' Reads the icon list before InitFormData so that firstKey below can use it.
            loadIconKeys()

            InitFormData()
            InitShared()

            loadLeftPain(mTreeView, mTreeView.controllist)

            ' Mementos are loaded only after the tree and panes exist and are attached, so the
            ' pane opened next can read them by key.
            mSerializer.Load(mRootPath)

            ' Startup group choice, in order: the first icon-list ID, then the first node key,
            ' then 0. For example, if the icon file starts with a row whose first field is 5,
            ' group 5 opens. With neither source, firstKey is 0 and an empty group pane is shown.
            Dim firstKey As Integer
            If mIconKeys.Count > 0 Then
                firstKey = CInt(mIconKeys(0))
            ElseIf mNodes.Keys.Length > 0 Then
                firstKey = mNodes.Keys(0)
            Else
                firstKey = 0
            End If
            If firstKey > 0 Then
                Dim node As clsVdmNodeIfo = mNodes.GetNodeByKey(firstKey)
                If Not node Is Nothing Then
                    loadRightPain(mMenuGroupForm, mMenuGroupForm.controllist, node.Name, firstKey)
                    ' Tells the tree and the other observers which group is open, using the same
                    ' argument layout that UpdateStatus reads.
                    mObservable.Notify(NotifyCmd.OPEN_MENU_GROUP_FORM, node.Name, CStr(firstKey), "")
                    LightUpRoute(firstKey)
                Else
                    loadRightPain(mMenuGroupForm, mMenuGroupForm.controllist, Nothing, Nothing)
                End If
            Else
                loadRightPain(mMenuGroupForm, mMenuGroupForm.controllist, Nothing, Nothing)
            End If


            mForceExit = False

        Catch ex As NullReferenceException
            MsgBox(ex.Message)
            Log(ex.ToString)
            mForceExit = True
        End Try


    End Sub


    Private Sub frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        loadInit()

    End Sub

    ''' <summary>
    ''' Announces each node as a menu group to all attached observers, in the order of mNodes.Keys.
    ''' </summary>
    Private Sub InitFormData()
        For Each key As Integer In mNodes.Keys
            Dim node As clsVdmNodeIfo = mNodes.GetNodeByKey(key)
            mObservable.Notify(NotifyCmd.ADD_MENU_GROUP, node.Name, CStr(node.Key))
        Next
    End Sub

    ''' <summary>
    ''' Resets shared state held by the icon proxy and the validators, so a reload does not carry
    ''' over data from the previous project state.
    ''' </summary>
    Private Sub InitShared()
        clsIconProxy.ClearSignature()
        MenuValidator.ClearSignature()
        IconIDValidator.ClearSignature()
    End Sub

    Private lastWindowState As FormWindowState
    ''' <summary>
    ''' Forces a redraw and relayout only when the window state changes, such as on maximize or
    ''' restore. Drag resizes are handled once at ResizeEnd instead of on every step.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        Dim state As FormWindowState = MyBase.WindowState

        If state <> Me.lastWindowState Then
            MyBase.Invalidate()
            MyBase.PerformLayout()
            lastWindowState = state
        End If

    End Sub

    Private Sub frmMain_OnResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        MyBase.Invalidate()
        MyBase.PerformLayout()
    End Sub

    ''' <summary>
    ''' Swaps the left pane's controls wholesale. The form argument itself is not used.
    ''' </summary>
    Private Sub loadLeftPain(ByVal form As Form, ByVal controllist() As Control)
        leftPainPanel.Controls.Clear()
        leftPainPanel.Controls.AddRange(controllist)
    End Sub

    ''' <summary>
    ''' Stores the outgoing pane's state under its tree key before another pane replaces it.
    ''' </summary>
    Private Sub saveForm()
        ' Moving focus off the pane makes the focused control finish editing and run its
        ' validation before its state is read.
        topPanel.Focus()
        If Not mCurrentForm Is Nothing Then

            If TypeOf mCurrentForm Is IObserver Then
                Dim observer As IObserver = mCurrentForm
                ' The pane stops reacting to notifications while it is not shown.
                observer.IsActive = False
            End If

            Dim iform As IForm = TryCast(mCurrentForm, IForm)
            Dim key As String = iform.TreeKey

            ' The stored memento is passed to the pane so it can update or replace it. The
            ' serializer then stores whatever the pane returns under the same key.
            Dim memento As clsMement = mSerializer.GetMement(key, False)

            Dim originator As IOriginator = TryCast(mCurrentForm, IOriginator)
            If Not originator Is Nothing Then
                memento = originator.GetMement(memento)
            End If

            If Not memento Is Nothing Then
                memento.TreeKey = key
            End If

            mSerializer.SetMement(key, memento)
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of saveForm used by RESTORE_ commands. The outgoing pane is reloaded from its
    ''' stored memento instead of being saved, so its unsaved edits are discarded.
    ''' </summary>
    Private Sub restoreForm()
        topPanel.Focus()
        If Not mCurrentForm Is Nothing Then

            If TypeOf mCurrentForm Is IObserver Then
                Dim observer As IObserver = mCurrentForm
                observer.IsActive = False
            End If

            Dim iform As IForm = TryCast(mCurrentForm, IForm)
            Dim key As String = iform.TreeKey

            Dim memento As clsMement = mSerializer.GetMement(key, False)

            Dim originator As IOriginator = TryCast(mCurrentForm, IOriginator)
            If Not originator Is Nothing Then
                originator.SetMement(memento)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows a pane on the right. It first saves or restores the outgoing pane, then activates the
    ''' incoming one, moves its controls into topPanel and hands it the memento for newKey. The tree
    ''' also gets that memento so it can keep in step.
    ''' </summary>
    Private Sub loadRightPain(ByVal form As Form, ByVal controllist() As Control, ByVal newName As String, ByVal newKey As String, Optional ByVal restore As Boolean = False)
        If restore Then
            restoreForm()
        Else
            saveForm()
        End If

        If TypeOf form Is IObserver Then
            Dim observer As IObserver = form
            observer.IsActive = True
        End If

        ' The panel is undocked and reset to its design size before the new controls are added.
        ' Anchored controls are then laid out from the same starting size every time, and then
        ' stretched by the Fill dock.
        Me.topPanel.Dock = DockStyle.None
        Me.topPanel.Size = mDefaultRightPainSize
        Me.topPanel.Controls.Clear()

        Me.topPanel.Controls.AddRange(controllist)

        Me.topPanel.Size = Me.rightPainPanel.Size
        Me.topPanel.Dock = DockStyle.Fill

        ' With no key, as in the empty startup case, the pane is shown without loading any
        ' memento.
        If Not newKey Is Nothing Then
            Dim memento As clsMement = mSerializer.GetMement(newKey, False)
            memento.TreeKey = newKey
            memento.TreeName = newName

            mTreeView.SetMement(memento)

            Dim originator As IOriginator = TryCast(form, IOriginator)
            If Not originator Is Nothing Then
                originator.SetMement(memento)
            End If
        End If

        mCurrentForm = form

    End Sub

    ''' <summary>
    ''' Asks the host to redraw all arrows, then colors the arrow for each parent-to-child link
    ''' reachable from the node. Each host call has its own error handling, so one failure does not
    ''' stop the others.
    ''' </summary>
    Private Sub LightUpRoute(ByVal key As Integer)

        Try
            Log("Call:mVmsObj.reDrawAllArrow()")
            mVmsObj.reDrawAllArrow()
        Catch ex As Exception
            MsgBox("reDrawAllArrow:" & ex.Message)
            Log("reDrawAllArrow:" & ex.ToString)
        End Try

        Dim node As clsVdmNodeIfo = mNodes.GetNodeByKey(key)
        If Not node Is Nothing Then
            For Each child As clsVdmNodeIfo In node
                For Each parent As clsVdmNodeIfo In child
                    ' Only pairs that the child lists among its ParentNodes are colored.
                    If child.ParentNodes.Contains(parent) Then
                        Try
                            Log("Call:mVmsObj.changeArrowColorForVMX(" & CStr(parent.Key) & ", " & CStr(child.Key) & ")")
                            mVmsObj.changeArrowColorForVMX(parent.Key, child.Key)
                        Catch ex As Exception
                            MsgBox("changeArrowColorForVMX:" & ex.Message)
                            Log("changeArrowColorForVMX:" & ex.ToString)
                        End Try
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Stops the host's blink on the last selected node. The stored number is kept, so a later stop
    ''' call targets the same node again.
    ''' </summary>
    Private Sub clearBlink()
        Try
            If mLastSelectedNodeNo > 0 Then
                Log("Call:mVmsObj.stopBlink(" & CStr(mLastSelectedNodeNo) & ")")
                mVmsObj.stopBlink(mLastSelectedNodeNo)
            End If
        Catch ex As Exception
            MsgBox("stopBlink:" & ex.Message)
            Log("stopBlink:" & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the blink to a new node. Passing 0 or a negative key only stops the current blink.
    ''' </summary>
    Private Sub blink(ByVal key As Integer)
        clearBlink()
        mLastSelectedNodeNo = key
        Try
            If mLastSelectedNodeNo > 0 Then
                Log("Call:mVmsObj.startBlink(" & CStr(mLastSelectedNodeNo) & ")")
                mVmsObj.startBlink(mLastSelectedNodeNo)
            End If
        Catch ex As Exception
            MsgBox("startBlink:" & mLastSelectedNodeNo & ex.Message)
            Log("startBlink:" & mLastSelectedNodeNo & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Handles NotifyCmd messages from the tree and panes. The layout is args(0) for the command,
    ''' args(1) for the name passed to the pane, args(2) for the tree key and args(3) for a second
    ''' name that only needs to be non-null. Open commands then drive the arrow and blink
    ''' highlighting from the key.
    ''' </summary>
    Public Function UpdateStatus(ByVal ParamArray args() As Object) As Object Implements IObserver.UpdateStatus

        Dim cmd As Integer
        Dim ret As Object = Nothing

        If Not IsActive Then
            Return ret
        End If

        ' isNotifyMode on the observable is turned off while the command runs and turned back on
        ' just before returning.
        mObservable.isNotifyMode = False

        cmd = CInt(args(0))

        Dim key As String = Nothing
        Dim name As String = Nothing

        Select Case cmd

            Case NotifyCmd.OPEN_DIALOG
                ' 何もしない 

            Case NotifyCmd.OPEN_ICON_FORM
                key = CStr(args(2))
                name = CStr(args(3))
                loadRightPain(mIconForm, mIconForm.controllist, CStr(args(1)), key)

            Case NotifyCmd.OPEN_MENU_FORM
                key = CStr(args(2))
                name = CStr(args(3))
                loadRightPain(mMenuForm, mMenuForm.controllist, CStr(args(1)), key)

            Case NotifyCmd.OPEN_MENU_DETAIL_FORM
                key = CStr(args(2))
                name = CStr(args(3))
                loadRightPain(mMenuDetailForm, mMenuDetailForm.controllist, CStr(args(1)), key)

            Case NotifyCmd.OPEN_MENU_GROUP_FORM
                key = CStr(args(2))
                name = CStr(args(3))
                loadRightPain(mMenuGroupForm, mMenuGroupForm.controllist, CStr(args(1)), key)

            Case NotifyCmd.OPEN_COMMAND_FORM
                key = CStr(args(2))
                name = CStr(args(3))
                loadRightPain(mCommandForm, mCommandForm.controllist, CStr(args(1)), key)
                ' The command pane gets SET_ARG directly, after its memento has been loaded.
                mCommandForm.UpdateStatus(NotifyCmd.SET_ARG)

            Case NotifyCmd.OPEN_RESULT_FORM
                key = CStr(args(2))
                name = CStr(args(3))
                loadRightPain(mResultForm, mResultForm.controllist, CStr(args(1)), key)

            Case NotifyCmd.OPEN_IMPORT_PANE
                key = CStr(args(2))
                name = CStr(args(3))
                loadRightPain(mImportForm, mImportForm.controllist, CStr(args(1)), key)

            Case NotifyCmd.OPEN_EXPORT_PANE
                key = CStr(args(2))
                name = CStr(args(3))
                loadRightPain(mExportForm, mExportForm.controllist, CStr(args(1)), key)

            Case NotifyCmd.OPEN_PARAM_PANE
                key = CStr(args(2))
                name = CStr(args(3))
                loadRightPain(mParamForm, mParamForm.controllist, CStr(args(1)), key)

            Case NotifyCmd.OPEN_CACHE_PANE
                key = CStr(args(2))
                name = CStr(args(3))
                loadRightPain(mCacheForm, mCacheForm.controllist, CStr(args(1)), key)

            Case NotifyCmd.RESTORE_COMMAND_FORM
                key = CStr(args(2))
                name = CStr(args(3))
                loadRightPain(mCommandForm, mCommandForm.controllist, CStr(args(1)), key, True)
                mCommandForm.UpdateStatus(NotifyCmd.SET_ARG)

            Case NotifyCmd.RESTORE_MENU_FORM
                key = CStr(args(2))
                name = CStr(args(3))
                loadRightPain(mMenuForm, mMenuForm.controllist, CStr(args(1)), key, True)

            Case NotifyCmd.APP_EXIT
                Me.Close()

        End Select

        ' The key is split on backslashes, and the first part must be an integer node key. For
        ' example, key "12\x\34" lights the route of 12 and blinks 34. "12\x\__DETAIL__" or plain
        ' "12" lights the route of 12 and stops the blink.
        If Not key Is Nothing AndAlso Not name Is Nothing Then
            Dim words() As String = Split(key, "\")
            Dim mainKey As String = words(0)
            LightUpRoute(CInt(mainKey))
            If words.Length >= 3 Then
                Dim subKey As String = words(2)
                If subKey = "__DETAIL__" Then
                    clearBlink()
                Else
                    blink(CInt(subKey))
                End If
            Else
                clearBlink()
            End If
        End If

        mObservable.isNotifyMode = True

        Return ret
    End Function

    ''' <summary>
    ''' The current pane is captured first, so the serializer's Dump includes its latest edits.
    ''' </summary>
    Private Sub save()
        saveForm()
        mSerializer.Dump()
    End Sub

    ''' <summary>
    ''' The panes that register their error providers with attachError take them out of
    ''' checkValidated, before they are replaced or disposed.
    ''' </summary>
    Private Sub detachPaneErrors()
        ' After disposeChildForms, mParamForm is Nothing, so a second call does nothing.
        If mParamForm Is Nothing Then Return
        detachError(mParamForm.errProvider)
        detachError(mIconForm.errProvider)
    End Sub

    ''' <summary>
    ''' Disposes every right-hand pane and clears its field, after taking their error providers out
    ''' of validation. The tree is disposed by loadInit on its own.
    ''' </summary>
    Private Sub disposeChildForms()

        detachPaneErrors()
        mMenuGroupForm.Dispose()
        mMenuGroupForm = Nothing
        mMenuForm.Dispose()
        mMenuForm = Nothing
        mMenuDetailForm.Dispose()
        mMenuDetailForm = Nothing
        mIconForm.Dispose()
        mIconForm = Nothing
        mCommandForm.Dispose()
        mCommandForm = Nothing
        mResultForm.Dispose()
        mResultForm = Nothing
        mImportForm.Dispose()
        mImportForm = Nothing
        mExportForm.Dispose()
        mExportForm = Nothing
        mParamForm.Dispose()
        mParamForm = Nothing
        mCacheForm.Dispose()
        mCacheForm = Nothing

    End Sub


    ''' <summary>
    ''' Cancel keeps the form open. Yes saves only if checkValidated passes, otherwise the form
    ''' stays open. No closes without saving. A forced exit skips all of this.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If mForceExit Then
            Exit Sub

        End If

        Dim ans As Integer = MsgBox("設定内容を保存しますか?", MsgBoxStyle.YesNoCancel, "Web分析メニュー設定")
        If ans = MsgBoxResult.Cancel Then
            e.Cancel = True
            Exit Sub

        ElseIf ans = MsgBoxResult.Yes Then
            If Not checkValidated() Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' The host's blink is stopped before saving and before the panes are disposed.
        If mLastSelectedNodeNo > 0 Then
            Try
                Log("Call:mVmsObj.stopBlink(" & CStr(mLastSelectedNodeNo) & ")")
                mVmsObj.stopBlink(mLastSelectedNodeNo)

            Catch ex1 As Exception
                MsgBox(ex1.ToString)
                Log(ex1.ToString)
            End Try
        End If

        If ans = MsgBoxResult.Yes Then
            save()
        End If

        ' Marks the close as done, so any later close request skips the prompt and any rerun of
        ' loadInit closes at once.
        mForceExit = True

        disposeChildForms()

    End Sub

    ''' <summary>
    ''' Forwards to the observable created in loadInit, so it only works after the first load.
    ''' </summary>
    Public Sub Attach(ByVal observer As IObserver) Implements IObservable.Attach
        mObservable.Attach(observer)
    End Sub

    Public Sub Detach(ByVal observer As IObserver) Implements IObservable.Detach
        mObservable.Detach(observer)
    End Sub

    ''' <summary>
    ''' Deletes only top-level files in ProjectRoot that match the result-file pattern. loadInit
    ''' then rebuilds from whatever remains.
    ''' </summary>
    Private Sub deleteAllConfFile()
        For Each sFile As String In My.Computer.FileSystem.GetFiles( _
            ProjectRoot, FileIO.SearchOption.SearchTopLevelOnly, "vdmNode*.__result.for.vmxifo")
            System.IO.File.Delete(sFile)
        Next
    End Sub

    Private Sub exportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exportToolStripMenuItem.Click

        If Not checkValidated() Then
            Exit Sub
        End If

        ' The dialog receives save as a delegate, so it can write the current settings itself. Its
        ' result is not used.
        Dim dlg As New dlgDataExport(mVmsObj, AddressOf save)
        If dlg.ShowDialog() = DialogResult.OK Then
        End If

        dlg.Dispose()
        dlg = Nothing

    End Sub

    Private Sub saveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveToolStripMenuItem.Click

        If checkValidated() Then
            save()
        End If


    End Sub

    ''' <summary>
    ''' Asks for confirmation, then deletes the result files and rebuilds every pane from scratch.
    ''' Panes, mementos and icon keys from before are all replaced.
    ''' </summary>
    Private Sub clearToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clearToolStripMenuItem.Click

        Dim ans As Integer = MsgBox("全ての設定を削除し初期状態に戻します。", MsgBoxStyle.OkCancel, "Web分析メニュー設定")
        If ans <> MsgBoxResult.Ok Then
            Exit Sub
        End If

        deleteAllConfFile()

        loadInit()
    End Sub

    Private Sub quitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles quitToolStripMenuItem.Click

        Me.Close()

    End Sub

End Class
