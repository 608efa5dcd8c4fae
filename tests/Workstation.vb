<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A workstation for Form1 to fix: the registry of this process under a temporary
''' MONO_REGISTRY_PATH, emptied for each test, a new working folder where C:\garrirex and the
''' trace land, and stubs/ on PATH.
''' </summary>
Public Module Workstation

    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "FixRegistryTests" & Process.GetCurrentProcess.Id)

    Public Sub Reset()
        If Not Directory.Exists(Root) Then
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Root, "registry"))
            Dim stubs = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs"))
            Environment.SetEnvironmentVariable("PATH", stubs & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        End If
        For Each hive In {Registry.Users, Registry.LocalMachine, Registry.ClassesRoot}
            For Each name In hive.GetSubKeyNames
                hive.DeleteSubKeyTree(name)
            Next
        Next
        Directory.SetCurrentDirectory(Directory.CreateDirectory(Path.Combine(Root, Guid.NewGuid.ToString)).FullName)
    End Sub

    Public Sub SetValue(hive As RegistryKey, key As String, name As String, value As String)
        Using k = hive.CreateSubKey(key)
            k.SetValue(name, value)
        End Using
    End Sub

    Public Function GetValue(hive As RegistryKey, key As String, name As String) As Object
        Using k = hive.OpenSubKey(key)
            Return k.GetValue(name)
        End Using
    End Function

    Public Function WaitFor(condition As Func(Of Boolean)) As Boolean
        Dim waited = Stopwatch.StartNew
        Do Until condition() OrElse waited.Elapsed.TotalSeconds > 30
            Threading.Thread.Sleep(100)
        Loop
        Return condition()
    End Function

    Public Function ReadTrace() As String
        Dim file = "C:\garrirex\traces\FixRegistry\" & String.Format("{0:yyyy-MM-dd}", Date.Now) & ".log"
        Return If(IO.File.Exists(file), IO.File.ReadAllText(file), String.Empty)
    End Function

    Public Function Start() As Form1
        Dim form = New Form1
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Public Function Find(form As Form, name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' Clicks a button of a shown form, and returns the captions of the modal boxes it opened,
    ''' each closed by a timer that ticks inside the box's own loop.
    ''' </summary>
    Public Function Click(form As Form, button As String, Optional onBox As Action(Of Form) = Nothing) As List(Of String)
        Dim captions As New List(Of String)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList
                                           captions.Add(box.Text)
                                           If onBox Is Nothing Then box.Close() Else onBox(box)
                                       Next
                                   End Sub
            timer.Start()
            CType(Find(form, button), Button).PerformClick()
        End Using
        Return captions
    End Function

End Module
