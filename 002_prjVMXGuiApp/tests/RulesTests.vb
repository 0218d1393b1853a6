Imports prjVMXGuiApp

''' <summary>
''' The rules that the panes rest on: name validators, notices and the splitting helpers.
''' </summary>
Public Class RulesTests

    <Fact>
    Public Sub MenuValidatorRejectsBlankAndTakenNamesAndFreesOnRename()
        ' Names are held across all validator instances, so the test starts from an empty
        ' registry.
        MenuValidator.ClearSignature()
        Dim a As New MenuValidator("sigA")
        Dim b As New MenuValidator("sigB")
        ' Null means accepted; the owner may validate its own name again.
        Assert.Null(a.Validate("Sales"))
        Assert.Null(a.Validate("Sales"))
        ' Another signature is refused a held name, and a blank name is refused by Validate and
        ' Check alike.
        Assert.NotNull(b.Validate("Sales"))
        Assert.NotNull(b.Validate("  "))
        Assert.False(b.Check("  "))
        ' A rename by the owner frees the old name for another menu.
        Assert.Null(a.Validate("Sales2", "Sales"))
        Assert.Null(b.Validate("Sales"))
        Assert.True(b.Check("Sales2"))
        ' A refused rename keeps the old name held.
        Assert.NotNull(a.Validate("Sales", "Sales2"))
        Assert.NotNull(b.Validate("Sales2"))
    End Sub

    <Fact>
    Public Sub IconIDValidatorKeepsAnAliasForItsOwner()
        IconIDValidator.ClearSignature()
        Dim a As New IconIDValidator("1")
        Dim b As New IconIDValidator("2")
        Assert.Null(a.Validate("Sales"))
        ' The refusal message names the alias in conflict, while Nothing is accepted as no alias.
        Assert.Contains("Sales", b.Validate("Sales"))
        Assert.Null(b.Validate(Nothing))
        ' Another signature's old alias is not released.
        Assert.Null(b.Validate("Sales2", "Sales"))
        Assert.True(a.Check("Sales"))
        ' A refused rename keeps the old alias held.
        Assert.NotNull(b.Validate("Sales", "Sales2"))
        Assert.NotNull(a.Validate("Sales2"))
    End Sub

    ''' <summary>
    ''' Column information with fixed lists, a type code of 4 beside a 3, without asking any host.
    ''' </summary>
    Private Class FixedColumns
        Inherits clsColumnInformation
        Public Overrides Sub load()
            ColNames = New ArrayList From {"day", "total"}
            ColTypes = New ArrayList From {4, 3}
        End Sub
    End Class

    <Fact>
    Public Sub AResultColumnOfAnotherTypeIsShownAsTextAndKeepsTheListsInStep()
        Dim r As New clsResult With {.ColInformation = New FixedColumns}
        ' Types 4 and 3 give formats %s and %f and alignments left and right, so the unknown 4 is
        ' shown as text and both lists keep one entry per column.
        Assert.Equal(0, r.LoadColumnInformation())
        Assert.Equal(New Object() {"%s", "%f"}, r.Table.FormatList.ToArray())
        Assert.Equal(New Object() {"left", "right"}, r.Table.AlignList.ToArray())
    End Sub

    <Fact>
    Public Sub ExternalColumnInformationRunsTheHelperOnce()
        initApp()
        Dim data As String = Path.GetTempFileName()
        File.WriteAllLines(data, {"region,amount", "East,10"})
        Dim ci As New clsExternalProjectColumnInformation(Path.GetTempPath(), Nothing, Nothing, data)
        ' A second load must not run the helper again; the helper types "East" as 1, string, and
        ' "10" as 2, integer.
        ci.load()
        ci.load()
        Assert.Equal(New Object() {"region", "amount"}, ci.ColNames.ToArray())
        Assert.Equal(New Object() {1, 2}, ci.ColTypes.ToArray())
    End Sub

    <Fact>
    Public Sub AServerProductKeepsItsOwnRootBesideTheDesktopOne()
        Const serverKey As String = "SOFTWARE\MivaRen.\Visual Analytics Platform Server\INFO"
        Dim server As String = Path.Combine(Path.GetTempPath(), "vaps")
        ' Writes the server root under HKLM, which needs rights to create keys there; initApp must
        ' then read it as the server root beside the desktop one.
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey(serverKey).SetValue("ROOTDIR", server)
        Try
            initApp()
            Assert.Equal(server, GetVAPServerRootDir())
        Finally
            ' Removing the key and clearing VAPServerRoot keeps later tests from seeing a server
            ' root.
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(serverKey)
            VAPServerRoot = ""
        End Try
    End Sub

    ''' <summary>
    ''' Counts its calls and, when given a Source, notifies that source again from inside the
    ''' handler to test re-entry.
    ''' </summary>
    Private Class Echo
        Implements IObserver
        Public Calls As Integer
        Public Source As clsObservable
        Public Property IsActive As Boolean Implements IObserver.IsActive
        Public Function UpdateStatus(ByVal ParamArray args() As Object) As Object Implements IObserver.UpdateStatus
            Calls += 1
            ' A notice of the same code sent from inside a handler does not re-enter.
            If Source IsNot Nothing Then Source.Notify(args(0))
            Return "seen"
        End Function
    End Class

    <Fact>
    Public Sub ObservableSkipsItselfAndDoesNotReenter()
        Dim owner As New Echo
        Dim other As New Echo
        Dim obs As New clsObservable(owner)
        other.Source = obs
        obs.Attach(owner)
        obs.Attach(other)
        ' The owner passed to the constructor is attached but skipped, so its slot in the result
        ' is Nothing while other answers "seen"; other's nested notice does not re-enter, so its
        ' count stays 1.
        Dim result() As Object = obs.Notify(NotifyCmd.OPEN_MENU_FORM)
        Assert.Equal(0, owner.Calls)
        Assert.Equal(1, other.Calls)
        Assert.Null(result(0))
        Assert.Equal("seen", result(1))
        ' With notify mode off nothing is delivered and the count stays 1.
        obs.isNotifyMode = False
        obs.Notify(NotifyCmd.OPEN_MENU_FORM)
        Assert.Equal(1, other.Calls)
    End Sub

    <Fact>
    Public Sub NotifyNamesOfOneCommandShareItsValue()
        ' Alias names of one command compare equal.
        Assert.Equal(NotifyCmd.OPEN_PARAM_FORM, NotifyCmd.DISP_PARAM)
        Assert.Equal(NotifyCmd.OPEN_PARAM_FORM, NotifyCmd.OPEN_PARAM_CONF_FORM)
        Assert.Equal(NotifyCmd.RESTORE_TO_COMMAND, NotifyCmd.RESTORE_COMMAND_FORM)
        Assert.Equal(NotifyCmd.QUIT, NotifyCmd.APP_EXIT)
        Assert.Equal(NotifyCmd.UNINSTALL_CACHE, NotifyCmd.REMOVE_CACHE)
    End Sub

    <Fact>
    Public Sub SplittingHelpersFollowTheirExamples()
        ' SplitPath gives folder and file name, with "" for no folder; splitStepPath gives each
        ' prefix of the path in turn.
        Assert.Equal(New String() {"C:\a", "b.txt"}, SplitPath("C:\a\b.txt"))
        Assert.Equal(New String() {"", "b.txt"}, SplitPath("b.txt"))
        Assert.Equal(New String() {"a", "a\b", "a\b\c"}, splitStepPath("a\b\c"))
        Dim s As String = "my_file name-1"
        ' underBarAndSpaceCut changes s in place: each underscore, space and hyphen becomes a dot.
        underBarAndSpaceCut(s)
        Assert.Equal("my.file.name.1", s)
        ' The value of a comes back without its leading space.
        Dim h As Hashtable = SplitToHashTable("a= 1;b=2;;c=3", ";", "=")
        Assert.Equal(2, h.Count)
        Assert.Equal("1", h("a"))
    End Sub

    <Fact>
    Public Sub PaneWithFormResourcesIsCreated()
        Using f As New frmParam
            ' Creating the pane loads its icons from resources; the bar chart image is 48 wide,
            ' and the candidate data holds at least one "/".
            Assert.NotNull(f.warnProvider.Icon)
        End Using
        Assert.Equal(48, Global.prjVMXGuiApp.My.Resources.Resources.bar_chart_48.Width)
        Assert.Contains("/", Global.prjVMXGuiApp.My.Resources.Resources.SelectionCandidateData)
    End Sub
End Class
