' Stand-in for the host flow-editor program: lays out the sample project folder and starts the
' plug-in the way the host does, with New clsStart().startUp(host, rootPath, iconListFilePath).
' Usage: mono vmxhost.exe [rootPath] [--test]   (--test opens the host-call test screen instead)
Public Module Program
    <STAThread>
    Public Function Main(ByVal args() As String) As Integer
        Dim root As String = Path.GetFullPath(If(args.FirstOrDefault(Function(a) Not a.StartsWith("--")), "sample"))
        Dim host As New SampleHost(root)
        Dim iconListFilePath As String = host.LayOut()
        If args.Contains("--test") Then
            System.Windows.Forms.Application.Run(New prjVMXGuiApp.frmTest(host, root, iconListFilePath))
        Else
            Call New prjVMXGuiApp.clsStart().startUp(host, root, iconListFilePath)
        End If
        SampleHost.Print("host: plug-in returned")
        Return 0
    End Function
End Module
