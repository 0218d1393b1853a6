Imports prjVMXGuiApp

''' <summary>
''' The paths a user takes through the panes, in the started editor: notices in, pane and
''' serializer state out.
''' </summary>
Public Class NavigationTests

    <Fact>
    Public Sub ChoosingATerminalIconShowsItsGroupAndLightsItsRoute()
        Using ed As New EditorHarness
            Dim group As frmMenuGroup = ed.Field("mMenuGroupForm")
            Assert.Same(group, ed.Current)
            ed.Output.GetStringBuilder().Clear()
            group.cmbMenuGroup.SelectedIndex = 1
            Application.DoEvents()
            Assert.Equal("2", group.TreeKey)
            Assert.Contains("changeArrowColorForVMX(1, 2)", ed.Output.ToString())
            Assert.DoesNotContain("changeArrowColorForVMX(2, 3)", ed.Output.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub QuitFromTheGroupPaneAsksToSave()
        Using ed As New EditorHarness
            Dim seen As String = EditorHarness.OnDialog(Sub() EditorHarness.Send(ed.Field("mMenuGroupForm"), NotifyCmd.QUIT), EditorHarness.Click("Cancel"))
            Assert.Contains("設定内容を保存しますか?", seen)
            Assert.True(ed.Main.Visible)
        End Using
    End Sub
End Class
