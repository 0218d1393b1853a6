Imports prjVMXGuiApp

''' <summary>
''' The start path on the host stand-in's sample flow (Sales -> Sort -> Summary).
''' </summary>
Public Class StartUpTests

    ''' <summary>
    ''' Each call lays out the sample flow in a new temp folder, which its test deletes at the end.
    ''' </summary>
    Private Function SampleRoot() As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "vmxsample-" & Guid.NewGuid().ToString("N"))
        Call New vmxhost.SampleHost(root).LayOut()
        Return root
    End Function

    <Fact>
    Public Sub SampleFlowLoadsKeysParentsAndVariables()
        Dim root As String = SampleRoot()
        Dim nodes As New clsVdmNodeIfoCollection(root)
        Assert.Null(nodes.errorMessage)
        ' Four nodes, keys 1 to 4.
        Assert.Equal(New Integer() {1, 2, 3, 4}, nodes.Keys)
        Dim sales As clsVdmNodeIfo = nodes.GetNodeByKey(1)
        Dim sort As clsVdmNodeIfo = nodes.GetNodeByKey(2)
        Dim summary As clsVdmNodeIfo = nodes.GetNodeByKey(3)
        Assert.Equal("Sort", sort.Name)
        ' Sort reads sales and writes sorted; ParentNodeTable maps a parent var to the node that
        ' produces it.
        Assert.Equal(New Object() {"sales"}, sort.ParentVars.ToArray())
        Assert.Equal(New Object() {"sorted"}, sort.ChildVars.ToArray())
        Assert.Same(sales, sort.ParentNodeTable("sales"))
        ' A node enumerates its own route, so nodes are compared by key, not by Assert.Equal.
        Assert.Equal(New Integer() {3, 4}, sort.ChildNodes.Cast(Of clsVdmNodeIfo).Select(Function(n) n.Key))
        ' Sales has no parents.
        Assert.Empty(sales.ParentNodes)
        ' The route that LightUpRoute colours: the node itself, then its ancestors.
        Assert.Equal(New Integer() {3, 2, 1}, summary.Cast(Of clsVdmNodeIfo).Select(Function(n) n.Key))
        ' The file name is vdmNode, then the key, the var and .vdt.
        Assert.EndsWith("vdmNode3.summary.vdt", CStr(summary.ResultVarFiles(0)))
        Directory.Delete(root, True)
    End Sub

    <Fact>
    Public Sub SortIconsOrderParameterGetsItsCandidates()
        Dim root As String = SampleRoot()
        Dim sort As clsVdmNodeIfo = New clsVdmNodeIfoCollection(root).GetNodeByKey(2)
        ' ParamNames is filled by ReadIfoFile.
        sort.ReadIfoFile()
        Assert.Contains("order", sort.ParamNames.Cast(Of String))
        Dim order As New clsParam With {.IconFunction = sort.FunctionName, .Name = "order"}
        ' The order parameter of the sort function has static candidates, asc and desc.
        Assert.Equal(New Object() {"asc", "desc"}, order.LoadPreset().ToArray())
        Assert.Equal("static", order.CandidateType)
        Directory.Delete(root, True)
    End Sub

    <Fact>
    Public Sub ANumberedTableNameResolvesToTheVarOfThatNumberUpToTheLast()
        Dim root As String = SampleRoot()
        ' A link file naming result1 on both ends; a numbered name resolves to the var of that
        ' number, so Sales' sales links to Sort.
        File.WriteAllLines(Path.Combine(root, "ListOfIconLinkInfo.txt"), {"srcNode,srcTable,dstNode,dstTable", "1,result1,2,result1"})
        Dim nodes As New clsVdmNodeIfoCollection(root)
        Assert.True(nodes.GetNodeByKey(1).ChildNodeTable.ContainsKey("sales"))
        Assert.True(nodes.GetNodeByKey(2).ParentNodeTable.ContainsKey("sales"))
        Directory.Delete(root, True)
    End Sub

    <Fact>
    Public Sub ANestedKeyNamesEachLevelsOwnSettingsFile()
        Dim root As String = SampleRoot()
        Dim icon As New clsIcon With {.Key = "5\3", .AliasName = "Alias5", .Signature = "sig5"}
        Assert.Equal("vdmNode5.module\vdmNode3.__result.for.vmxifo", icon.GetBaseIfoFileName())
        Using fs As New FileStream(Path.Combine(root, "vdmNode5.__result.for.vmxifo"), FileMode.Create)
            Call New Xml.Serialization.XmlSerializer(GetType(clsIcon)).Serialize(fs, icon)
        End Using
        ' The icon is saved under the outer level's file name, and the node with nested key 5\3
        ' reads its alias and signature from that file.
        Dim node As New clsVdmNodeIfo("Outer\Inner", "5\3", "vdmNode5.ifo\vdmNode3.ifo", root)
        Assert.Equal("Alias5", node.AliasName)
        Assert.Equal("sig5", node.Signature)
        Directory.Delete(root, True)
    End Sub
End Class
