''' <summary>
''' Each test calls Reset to empty the registry hives and switch to a fresh working folder, then
''' seeds registry values or files, shows a Form1 through Start, and checks the result. The checks
''' cover which buttons are enabled, the captions of the modal boxes that Click returns, the
''' registry values left behind, and the lines of the day's trace read by ReadTrace. Seeding must
''' happen before Start, because a button's enabled state is only checked on a newly started form.
''' </summary>
Public Class FormTests

    Private Const Client32 As String = "SOFTWARE\ORACLE\KEY_OraClient11g_home1"
    ''' <summary>
    ''' The key sits under Wow6432Node, so the tests cover a client in both the native and the
    ''' 32-bit view of HKEY_LOCAL_MACHINE.
    ''' </summary>
    Private Const Client64 As String = "SOFTWARE\Wow6432Node\ORACLE\KEY_OraDb12c_home1"
    Private Const GreenTreeKey As String = "GreenTree_ActiveControlPak\Version_1\SerialNumber"

    <Fact>
    Public Sub StartAsAdministratorEnablesOracleOnlyWhereAClientNeedsNlsLang()
        Reset()
        ' This value differs from the target only in case, so by itself it should not make
        ' btnOracle enabled; the French value on Client64 does.
        SetValue(Registry.LocalMachine, Client32, "NLS_LANG", "american_america.we8mswin1252")
        SetValue(Registry.LocalMachine, Client64, "NLS_LANG", "FRENCH_CANADA.WE8ISO8859P1")
        Using form = Start()
            Assert.True(Find(form, "btnOracle").Enabled)
        End Using
        ' Once Client64 holds the target value, the only remaining difference is a lowercase one,
        ' and the second form is expected to disable btnOracle.
        SetValue(Registry.LocalMachine, Client64, "NLS_LANG", "AMERICAN_AMERICA.WE8MSWIN1252")
        Using form = Start()
            Assert.False(Find(form, "btnOracle").Enabled)
        End Using
        Assert.Contains("Starting FixRegistry by user", ReadTrace())
        ' The trace shows the key name in lowercase, unlike the seeded KEY_OraDb12c_home1. Both
        ' starts append to the same daily trace file.
        Assert.Contains("Oracle client detected at location < HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\ORACLE\key_oradb12c_home1 >", ReadTrace())
    End Sub

    <Fact>
    Public Sub InternationalSettingsGoIntoEveryProfile()
        Reset()
        ' One profile is .default and one is named like a user SID; every profile under HKEY_USERS
        ' must be rewritten.
        Dim profiles = {".default", "s-1-5-21-1001"}
        For Each profile In profiles
            SetValue(Registry.Users, profile & "\Control Panel\International", "sDecimal", ",")
        Next
        Using form = Start()
            Assert.Equal({"Success"}, Click(form, "btnInternationalSettings"))
        End Using
        For Each profile In profiles
            Dim key = profile & "\Control Panel\International"
            ' After the click, both decimal separators become ".", the date and time formats
            ' become ISO-style, and the AM/PM symbols become empty.
            Assert.Equal({".", ".", "yyyy-MM-dd", "HH:mm:ss", "", ""},
                         {"sDecimal", "sMonDecimalSep", "sShortDate", "sTimeFormat", "s1159", "s2359"}.Select(Function(name) GetValue(Registry.Users, key, name)))
            Assert.Contains("Modification of key < HKEY_USERS\" & profile & " > finished.", ReadTrace())
        Next
    End Sub

    <Fact>
    Public Sub OracleSetsNlsLangInEachClientOfBothHivesThatHeldAnother()
        Reset()
        ' The ODP.NET key is not a KEY_ home, so its French value must survive the click.
        For Each client In {Client32, Client64, "SOFTWARE\ORACLE\ODP.NET"}
            SetValue(Registry.LocalMachine, client, "NLS_LANG", "FRENCH_CANADA.WE8ISO8859P1")
        Next
        ' This value matches the target apart from case, so the key must be left untouched and
        ' must not be traced as changed.
        SetValue(Registry.LocalMachine, "SOFTWARE\ORACLE\KEY_OraClient10g_home1", "NLS_LANG", "american_america.we8mswin1252")
        Using form = Start()
            Assert.Equal({"Success"}, Click(form, "btnOracle"))
            ' Once both clients hold the target value, the same form disables its own button.
            Assert.False(Find(form, "btnOracle").Enabled)
        End Using
        Dim trace = ReadTrace()
        Assert.Equal("AMERICAN_AMERICA.WE8MSWIN1252", GetValue(Registry.LocalMachine, Client32, "NLS_LANG"))
        Assert.Equal("AMERICAN_AMERICA.WE8MSWIN1252", GetValue(Registry.LocalMachine, Client64, "NLS_LANG"))
        Assert.Equal("american_america.we8mswin1252", GetValue(Registry.LocalMachine, "SOFTWARE\ORACLE\KEY_OraClient10g_home1", "NLS_LANG"))
        Assert.Equal("FRENCH_CANADA.WE8ISO8859P1", GetValue(Registry.LocalMachine, "SOFTWARE\ORACLE\ODP.NET", "NLS_LANG"))
        Assert.Contains("NLS_LANG parameter of key HKEY_LOCAL_MACHINE\SOFTWARE\ORACLE\key_oraclient11g_home1 changed", trace)
        Assert.Contains("NLS_LANG parameter of key HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\ORACLE\key_oradb12c_home1 changed", trace)
        Assert.DoesNotContain("key_oraclient10g_home1 changed", trace)
    End Sub

    <Fact>
    Public Sub DllRegistrationHandsEachFileToItsTool()
        Reset()
        Using form = Start()
            ' With no files under C:\garrirex, the registration button starts disabled.
            Assert.False(Find(form, "btnDllRegistration").Enabled)
        End Using
        Dim good = Path.Combine("C:\garrirex", "Garrirex.Reports.dll")
        Dim bad = Path.Combine("C:\garrirex", "sub", "Broken.dll")
        Dim badAssembly = Path.Combine("C:\garrirex", "GarrirexSecurity.dll")
        Dim ocx = Path.Combine("C:\garrirex", "sub", "Grid.ocx")
        Directory.CreateDirectory(Path.Combine("C:\garrirex", "sub"))
        ' Files starting with "MZ" register correctly, while the "text" files fail, one with an
        ' exit code and one with a regasm.exe message.
        File.WriteAllText(good, "MZ")
        File.WriteAllText(bad, "text")
        File.WriteAllText(badAssembly, "text")
        File.WriteAllText(ocx, "MZ")
        Using form = Start()
            Assert.True(Find(form, "btnDllRegistration").Enabled)
            Assert.Equal({"Success"}, Click(form, "btnDllRegistration"))
        End Using
        Dim trace = ReadTrace()
        Assert.Contains("Registring DLL < " & good & " > : OK !", trace)
        Assert.Contains("Registring DLL < " & ocx & " > : OK !", trace)
        Assert.Contains("Registring DLL < " & bad & " > : Exit code 1", trace)
        Assert.Contains("Registring DLL < " & badAssembly & " > : regasm.exe: " & badAssembly & " is missing", trace)
    End Sub

    <Fact>
    Public Sub GreenTreePatchOpensTheKeyAndReachesItsPermissions()
        Reset()
        Using form = Start()
            Assert.False(Find(form, "btnGreenTree").Enabled)
        End Using
        SetValue(Registry.ClassesRoot, GreenTreeKey, "Serial", "1")
        Dim refused As String = Nothing
        Try
            ' Setting registry access control is expected to throw PlatformNotSupportedException
            ' here, and its message becomes the text the trace must contain. If nothing is thrown,
            ' refused stays Nothing and only "  --> " is searched for.
            Registry.ClassesRoot.OpenSubKey(GreenTreeKey, True).SetAccessControl(New Security.AccessControl.RegistrySecurity)
        Catch ex As PlatformNotSupportedException
            refused = ex.Message
        End Try
        Using form = Start()
            Assert.True(Find(form, "btnGreenTree").Enabled)
            Assert.NotEqual({"Success"}, Click(form, "btnGreenTree"))
        End Using
        Dim trace = ReadTrace()
        ' The message must appear after the "Start patching GreenTree." line. If that line is
        ' missing, IndexOf returns -1 and Substring throws.
        Assert.Contains("  --> " & refused, trace.Substring(trace.IndexOf("Start patching GreenTree.")))
    End Sub

    <Fact>
    Public Sub DownloadButtonsOpenTheirOwnLinks()
        Reset()
        Using form = Start()
            Click(form, "btnIPv4OverIPv6")
            ' WaitFor polls every 100 ms for up to 30 seconds, giving each click time to write its
            ' line to browser.log.
            Assert.True(WaitFor(Function() File.Exists("browser.log")))
            Click(form, "btnIPv6OverIPv4")
            Assert.True(WaitFor(Function() File.ReadAllLines("browser.log").Length = 2))
        End Using
        ' Each button must open its own link, and the lines must appear in the order the buttons
        ' were clicked.
        Assert.Equal({"http://go.microsoft.com/?linkid=9728870", "http://go.microsoft.com/?linkid=9732129"}, File.ReadAllLines("browser.log"))
    End Sub

    <Fact>
    Public Sub AboutBoxShowsTheVersion()
        Reset()
        Dim version As String = Nothing
        Using form = Start()
            ' onBox replaces the default close: it reads the version label, then clicks OK.
            ' Assert.Single requires exactly one modal box to have opened.
            Assert.Single(Click(form, "btnInterrogation", Sub(box)
                                                              version = Find(box, "lblVersion").Text
                                                              CType(Find(box, "btnOK"), Button).PerformClick()
                                                          End Sub))
        End Using
        Assert.Equal("Version " & GetType(Form1).Assembly.GetName.Version.ToString, version)
    End Sub

    <Fact>
    Public Sub FrenchSystemGetsAFrenchTrace()
        Reset()
        ' The program runs as a separate mono process, so the LANG value set here picks the trace
        ' language without affecting the test process.
        Dim program As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FixRegistry.exe") & """") With {.UseShellExecute = False}
        program.EnvironmentVariables("LANG") = "fr_CA.UTF-8"
        Using started = Process.Start(program)
            Dim startedUp = WaitFor(Function() ReadTrace().Contains("Vérification de la présence des applications Garrirex."))
            ' Nothing in the test ends the program, so it is killed once the French line appears
            ' or the wait times out.
            If Not started.HasExited Then started.Kill()
            Assert.True(startedUp)
        End Using
        Assert.Contains("Démarrage de l'application FixRegistry par l'usager", ReadTrace())
    End Sub

End Class
