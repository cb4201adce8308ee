Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program's windows once, as Sub Main does, and drives them for the tests.
''' </summary>
Public Module App
    Public Dir As String = Path.Combine(Path.GetTempPath(), "h2edit-tests")

    ''' <summary>
    ''' Creates the windows once, and closes any map a test left open.
    ''' </summary>
    Public Function Main() As frmMain
        If MainSc Is Nothing Then
            modMain.LoadForms()
            MainSc.Show()
            ' The program reads its plugins beside the running executable, which under the test
            ' runner is the test host: the build's copy goes there.
            Dim plugins As String = Path.Combine(Application.StartupPath, "Plugins", "Halo2")
            Directory.CreateDirectory(plugins)
            For Each plugin As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Plugins", "Halo2"))
                File.Copy(plugin, Path.Combine(plugins, Path.GetFileName(plugin)), True)
            Next
        End If
        If MainSc.HaloMap.mapLoaded Then MainSc.CloseMap()
        For Each item As MenuItem In New MenuItem() {MainSc.mnuWindowsDependency, MainSc.mnuWindowsTagEditor, MainSc.mnuWindowsRawData, MainSc.mnuWindowsHexEdit}
            If item.Checked Then item.PerformClick()
        Next
        DependencySc.radDependencies.PerformClick()
        Return MainSc
    End Function

    Public Function TempFile(ByVal name As String) As String
        If Not Directory.Exists(Dir) Then Directory.CreateDirectory(Dir)
        Return Path.Combine(Dir, name)
    End Function

    ''' <summary>
    ''' Opens a map as Open Map does once a file is picked.
    ''' </summary>
    Public Function Open(ByVal map As TestMap, Optional ByVal name As String = "test.map") As frmMain
        Main()
        Dim file As String = TempFile(name)
        map.Write(file)
        MainSc.HaloMap.mapSelection = file
        MainSc.reloaded = True
        MainSc.OpenMap()
        Return MainSc
    End Function

    ''' <summary>
    ''' Selects the tag with this index through the Tags window's tree.
    ''' </summary>
    Public Sub SelectTag(ByVal index As Integer)
        MainSc.FindNodes(index)
    End Sub

    ''' <summary>
    ''' Clicks a control as the user does, through its protected OnClick.
    ''' </summary>
    Public Sub InvokeClick(ByVal c As Control)
        c.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Runs the action and answers each message box it shows, and each file dialog with file;
    ''' returns their texts.
    ''' </summary>
    Public Function Boxes(ByVal action As Action, Optional ByVal answer As DialogResult = DialogResult.OK, Optional ByVal file As String = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer
        timer.Interval = 50
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                       If f.Modal Then
                                           Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                           texts.Add(If(field Is Nothing, f.Text, field.GetValue(f)))
                                           Dim dialog As Object = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)
                                           If TypeOf dialog Is FileDialog Then
                                               ' Mono's file dialog: type the file's name and press Open or Save.
                                               CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), ComboBox).Text = file
                                               CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Button).PerformClick()
                                           Else
                                               f.DialogResult = answer
                                               f.Close()
                                           End If
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return texts
    End Function
End Module
