' A Windows Forms utility that adjusts machine settings for locally installed software. When the
' process runs as an administrator, the constructor inspects the registry and the C:\garrirex
' folder, and each check enables or disables one button. Each button handler then applies its own
' change: regional formats for every loaded user profile, the NLS_LANG value of Oracle client
' keys, an access rule on one HKEY_CLASSES_ROOT key, or registration of every .dll and .ocx under
' C:\garrirex through ExecuteCommand. Every step is reported through WriteLog. Messages are in
' French when the installed UI culture contains "fr", and in English otherwise.
Imports System.IO


Public Class Form1

    ''' <summary>
    ''' These are the two HKEY_LOCAL_MACHINE roots searched for client keys: the plain one and the
    ''' Wow6432Node one, which holds the 32-bit view on 64-bit Windows. Both paths end in a
    ''' backslash so that a subkey name can be appended directly.
    ''' </summary>
    Private Const SoftwareOracleKey As String = "SOFTWARE\ORACLE\"
    Private Const SoftwareWow64OracleKey As String = "SOFTWARE\Wow6432Node\ORACLE\"
    Private _realOracleKey As String = String.Empty

    ''' <summary>
    ''' This is the NLS_LANG value written to client keys. Client keys are compared against it as an
    ''' upper-cased substring, never by exact equality.
    ''' </summary>
    Private Const NlsOracle As String = "AMERICAN_AMERICA.WE8MSWIN1252"
    Private Const NlsKey As String = "NLS_LANG"
    Private Const OracleHome As String = "ORACLE_HOME"
    ''' <summary>
    ''' This holds the installed UI culture name, such as "fr-CA" or "en-US", read once when the
    ''' form is created. Every language choice in the class is a case-sensitive substring test on
    ''' it, so "fr-FR" and "fr-CA" both select French.
    ''' </summary>
    Private ReadOnly Language As String = Globalization.CultureInfo.InstalledUICulture.ToString
    ''' <summary>
    ''' This holds the last timestamp header written by WriteLog, at one-second resolution. It
    ''' decides whether the next log line needs a new header.
    ''' </summary>
    Private _lastLogDate As String = String.Empty

    
    ''' <summary>
    ''' The checks below must run after InitializeComponent, because they set the Enabled state of
    ''' controls that it creates.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        My.User.InitializeWithWindowsUser()
        ' Only administrators get the checks and the usable group box. The checks open
        ' HKEY_LOCAL_MACHINE and HKEY_CLASSES_ROOT keys for writing, and the handlers write there
        ' too.
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            ' The designer's text is kept for any culture other than French, so only the French
            ' labels are set here.
            If Language.Contains("fr") Then
                WriteLog("Démarrage de l'application FixRegistry par l'usager < " & My.User.Name & " >")
                lblInternational.Text = "Paramètres internationaux"
                lblNlsLang.Text = "Paramètre NLS_LANG du client Oracle"
                lblDllRegistration.Text = "Enregistrement des DLL Garrirex"
                lblGreenTree.Text = "Patch pour l'installation GreenTree"
                lblIpv4ToIpv6.Text = "Mettre IPv4 en priorité sur IPv6"
                lblIpv6OriginalSetting.Text = "Restaurer les paramètres IP"
                btnInternationalSettings.Text = "Appliquer"
                btnOracle.Text = "Appliquer"
                btnDllRegistration.Text = "Appliquer"
                btnGreenTree.Text = "Appliquer"
                btnIPv4OverIPv6.Text = "Télécharger"
                btnIPv6OverIPv4.Text = "Télécharger"
            Else
                WriteLog("Starting FixRegistry by user  < " & My.User.Name & " >")
            End If
            If Language.Contains("fr") Then
                WriteLog("Vérification de la présence de la clé de registre GreenTree.")
            Else
                WriteLog("Verifying the presence of the registry key GreenTree.")
            End If
            ' These three checks run in a fixed order and each sets the Enabled state of one
            ' button. The GreenTree button follows its key, the Oracle button follows the count of
            ' clients still to fix, and the registration button follows the folder.
            GetGreenTreeObject()
            If Language.Contains("fr") Then
                WriteLog("Vérification de la présence des clients Oracle.")
            Else
                WriteLog("Verifying the presence of Oracle clients.")
            End If
            GetOracleObject()
            If Language.Contains("fr") Then
                WriteLog("Vérification de la présence des applications Garrirex.")
            Else
                WriteLog("Verifying the presence of Garrirex applications.")
            End If
            GetEmgsFiles()
        Else
            ' A user without administrator rights never runs the checks, so the group box is
            ' hidden rather than left with buttons in their designer state.
            gbMain.Visible = False
            lblAdminRights.Visible = True
            If Language.Contains("fr") Then
                lblAdminRights.Text = "Vous devez exécuter cette application avec les droits d'administrateurs."
            Else
                lblAdminRights.Text = "You need to execute this application with administrators rights."
            End If
        End If
    End Sub


    ''' <summary>
    ''' This rewrites the number, date and time formats in Control Panel\International for every
    ''' profile loaded under HKEY_USERS. Profiles of users who are not logged on are not loaded
    ''' there, so they are left unchanged.
    ''' </summary>
    Private Sub btnInternationalSettings_Click(sender As Object, e As EventArgs) Handles btnInternationalSettings.Click

        If Language.Contains("fr") Then
            WriteLog("Début de la modification des paramètres internationaux.")
        Else
            WriteLog("Start changing international settings.")
        End If

        Try

            ' Opening with writable set to True is needed for the SetValue calls below. Any
            ' exception, such as access denied on one profile, jumps to the catch, so any profiles
            ' after it in the list are not processed.
            Dim subKeys() As String = Microsoft.Win32.Registry.Users.GetSubKeyNames

            For Each sSubkey As String In subKeys
                ' HKEY_USERS holds only loaded profiles, and each SID has a "<SID>_Classes"
                ' sibling with no Control Panel key. A remaining key without Control
                ' Panel\International, such as a service account's, opens as Nothing and is skipped.
                If Not sSubkey.Contains("_Classes") Then
                    Dim InternationalKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.OpenSubKey(sSubkey & "\Control Panel\International\", True)
                    If InternationalKey Is Nothing Then Continue For
                    ' These values give a decimal point for both numbers and money, ISO
                    ' year-month-day short dates, and a 24-hour time. For example, two past two in
                    ' the afternoon shows as 14:05:09.
                    InternationalKey.SetValue("sDecimal", ".")
                    InternationalKey.SetValue("sMonDecimalSep", ".")
                    InternationalKey.SetValue("sShortDate", "yyyy-MM-dd")
                    InternationalKey.SetValue("sTimeFormat", "HH:mm:ss")
                    ' With a 24-hour format the AM and PM designators serve no purpose, so both
                    ' are set to empty strings.
                    InternationalKey.SetValue("s1159", "")
                    InternationalKey.SetValue("s2359", "")
                    InternationalKey.Close()
                    If Language.Contains("fr") Then
                        WriteLog("Modification de la clé < HKEY_USERS\" & sSubkey & " > terminée.")
                    Else
                        WriteLog("Modification of key < HKEY_USERS\" & sSubkey & " > finished.")
                    End If

                End If

            Next
            ' The success message is reached only if the loop finishes without an exception. A
            ' failure on any key shows the exception text instead.
            If Language.Contains("fr") Then
                MsgBox("Les modifications ont été appliquées avec succès.", MsgBoxStyle.Information, "Succès")
                WriteLog("Fin de la modification des paramètres internationaux.")
            Else
                MsgBox("All settings applied sucessfully.", MsgBoxStyle.Information, "Success")
                WriteLog("End changing international settings.")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            WriteLog(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The registration button depends only on whether C:\garrirex exists.
    ''' </summary>
    Public Sub GetEmgsFiles()
        If IO.Directory.Exists("C:\garrirex") Then
            btnDllRegistration.Enabled = True
        Else
            btnDllRegistration.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This counts the Oracle client keys, across both registry roots, whose NLS_LANG does not
    ''' contain NlsOracle. The Oracle button is enabled only when that count is at least one. For
    ''' example, with two client keys where one holds the value in lowercase and the other has no
    ''' NLS_LANG, the count is 1.
    ''' </summary>
    Public Sub GetOracleObject()
        Dim nOccurences = 0

        Try
            ' 32 bits OS check
            Dim OracleKey As Microsoft.Win32.RegistryKey
            ' When the root key is absent, OpenSubKey returns Nothing, and the GetSubKeyNames call
            ' on it throws. That is how the catch below comes to log that no client was found. An
            ' exception partway through the loop also lands there and ends the scan of this root.
            OracleKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SoftwareOracleKey, True)
            Dim SubOracleKey() As String = OracleKey.GetSubKeyNames
            OracleKey.Close()
            For Each subkey As String In SubOracleKey
                ' A client key is recognized by a case-insensitive substring test, so a name such
                ' as "KEY_OraClient11g_home1" matches.
                If subkey.ToLower.Contains("oraclient") Or subkey.ToLower.Contains("oradb") Then
                    If Language.Contains("fr") Then

                        WriteLog("Client Oracle détecté à l'emplacement < HKEY_LOCAL_MACHINE\SOFTWARE\ORACLE\" & subkey & " >")
                    Else
                        WriteLog("Oracle client detected at location < HKEY_LOCAL_MACHINE\SOFTWARE\ORACLE\" & subkey & " >")
                    End If
                    Dim NlsLangKey As Microsoft.Win32.RegistryKey
                    NlsLangKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SoftwareOracleKey & subkey & "\", True)
                    ' The match is a case-insensitive substring test, so a value such as
                    ' "american_america.we8mswin1252" counts as already set. A client key without
                    ' NLS_LANG reads as empty, so it counts as one to set.
                    If Not NlsLangKey.GetValue(NlsKey, String.Empty).ToString.ToUpper.Contains(NlsOracle.ToUpper) Then
                        ' nOccurences is shared by both scans, so clients under either root add to
                        ' one total.
                        nOccurences += 1
                    End If
                    If Language.Contains("fr") Then
                        WriteLog("Valeur de la clé NLS_LANG : " & NlsLangKey.GetValue(NlsKey, String.Empty).ToString)
                    Else
                        WriteLog("Value of NLS_LANG key : " & NlsLangKey.GetValue(NlsKey, String.Empty).ToString)
                    End If
                    NlsLangKey.Close()
                End If
            Next
        Catch ex As Exception
            If Language.Contains("fr") Then
                WriteLog("Aucun client Oracle détecté dans la clé de registre HKEY_LOCAL_MACHINE\SOFTWARE\ORACLE\")
            Else
                WriteLog("No Oracle client detected in the registry key HKEY_LOCAL_MACHINE\SOFTWARE\ORACLE\")
            End If
        End Try

        ' This scan of the Wow6432Node root runs whether or not the first scan threw, because each
        ' scan has its own Try.
        Try
            ' 64 bit OS check
            Dim OracleKey As Microsoft.Win32.RegistryKey
            OracleKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SoftwareWow64OracleKey, True)
            Dim SubOracleKey() As String = OracleKey.GetSubKeyNames
            OracleKey.Close()
            For Each subkey As String In SubOracleKey
                If subkey.ToLower.Contains("oraclient") Or subkey.ToLower.Contains("oradb") Then
                    If Language.Contains("fr") Then

                        WriteLog("Client Oracle détecté à l'emplacement < HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\ORACLE\" & subkey & " >")
                    Else
                        WriteLog("Oracle client detected at location < HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\ORACLE\" & subkey & " >")
                    End If
                    Dim NlsLangKey As Microsoft.Win32.RegistryKey
                    NlsLangKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SoftwareWow64OracleKey & subkey & "\", True)
                    If Not NlsLangKey.GetValue(NlsKey, String.Empty).ToString.ToUpper.Contains(NlsOracle.ToUpper) Then
                        nOccurences += 1
                    End If
                    If Language.Contains("fr") Then
                        WriteLog("Valeur de la clé NLS_LANG : " & NlsLangKey.GetValue(NlsKey, String.Empty).ToString)
                    Else
                        WriteLog("Value of NLS_LANG key : " & NlsLangKey.GetValue(NlsKey, String.Empty).ToString)
                    End If
                    NlsLangKey.Close()
                End If
            Next
        Catch ex As Exception
            If Language.Contains("fr") Then
                WriteLog("Aucun client Oracle détecté dans la clé de registre HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\ORACLE\")
            Else
                WriteLog("No Oracle client detected in the registry key HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\ORACLE\")
            End If
        End Try

        ' With no client keys found under either root, the count stays 0 and the button is
        ' disabled.
        If nOccurences > 0 Then
            btnOracle.Enabled = True
        Else
            btnOracle.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs a program hidden and returns a two-element array: index 0 holds stdout and index 1
    ''' holds stderr, or, when the program fails with nothing there, its stdout or exit code.
    ''' </summary>
    Public Function ExecuteCommand(ByVal filename As String, ByVal arguments As String, ByVal CreateNoWindow As Boolean) As String()
        ' The caller can read stderr as the failure signal. A program that fails silently still
        ' yields a non-empty index 1, so an empty error means success.
        Dim myProcess = New Process()
        With myProcess.StartInfo
            ' Redirecting stdout and stderr requires UseShellExecute to be False. With it False,
            ' the file name is started directly, not through the shell.
            .UseShellExecute = False
            .RedirectStandardOutput = True
            .RedirectStandardError = True
            .FileName = filename
            .Arguments = arguments
            .CreateNoWindow = CreateNoWindow
        End With
        myProcess.Start()
        ' The priority can only be set once the process is running, so this must follow Start.
        ' A program that has already ended, such as a quick failure, is left as it is.
        Try
            myProcess.PriorityClass = ProcessPriorityClass.BelowNormal
        Catch ex As InvalidOperationException
        End Try

        Dim OutputMessage As String
        ' Both streams are read to the end before WaitForExit is called, so by the time
        ' WaitForExit returns, all output has already been collected.
        OutputMessage = myProcess.StandardOutput.ReadToEnd

        Dim ErrorMessage As String
        ErrorMessage = myProcess.StandardError.ReadToEnd

        ' Silent regsvr32 tells of a failure by its exit code alone, and regasm on stdout.
        myProcess.WaitForExit()
        If myProcess.ExitCode <> 0 AndAlso ErrorMessage = String.Empty Then
            ' For example, a silent regsvr32 that exits with code 3 and writes nothing produces
            ' {"", "Exit code 3"}. A regasm that exits non-zero with text on stdout produces that
            ' trimmed text as the error.
            ErrorMessage = If(OutputMessage.Trim <> String.Empty, OutputMessage.Trim, If(Language.Contains("fr"), "Code de sortie ", "Exit code ") & myProcess.ExitCode)
        End If

        myProcess.Dispose()

        Return {OutputMessage, ErrorMessage}
    End Function

    ''' <summary>
    ''' The about box is shown modally, so the main form waits until it is closed.
    ''' </summary>
    Private Sub btnInterrogation_Click(sender As Object, e As EventArgs) Handles btnInterrogation.Click
        Dim aboutBox = New AboutBox1
        aboutBox.ShowDialog()
    End Sub

    ''' <summary>
    ''' This repeats the scan done by GetOracleObject over both roots, writing NlsOracle into each
    ''' client key whose NLS_LANG does not already contain it. Errors in either scan are swallowed
    ''' without a log line.
    ''' </summary>
    Private Sub btnOracle_Click(sender As Object, e As EventArgs) Handles btnOracle.Click

        If Language.Contains("fr") Then
            WriteLog("Début de la modification des paramètres des clients Oracle.")
        Else
            WriteLog("Start changing Oracle clients parameters.")
        End If
        Try
            ' 32 bits OS check
            Dim OracleKey As Microsoft.Win32.RegistryKey
            OracleKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SoftwareOracleKey, True)
            Dim SubOracleKey() As String = OracleKey.GetSubKeyNames
            OracleKey.Close()
            For Each subkey As String In SubOracleKey
                If subkey.ToLower.Contains("oraclient") Or subkey.ToLower.Contains("oradb") Then
                    Dim NlsLangKey As Microsoft.Win32.RegistryKey
                    NlsLangKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SoftwareOracleKey & subkey & "\", True)
                    ' Keys that already contain the value, in any letter case, are left untouched.
                    ' Running the handler a second time therefore writes nothing.
                    If Not NlsLangKey.GetValue(NlsKey, String.Empty).ToString.ToUpper.Contains(NlsOracle.ToUpper) Then
                        NlsLangKey.SetValue(NlsKey, NlsOracle)

                        If Language.Contains("fr") Then
                            WriteLog("La valeur du paramètre NLS_LANG de la clé HKEY_LOCAL_MACHINE\SOFTWARE\ORACLE\" & subkey & " changé pour AMERICAN_AMERICA.WE8MSWIN1252")
                        Else
                            WriteLog("The value of NLS_LANG parameter of key HKEY_LOCAL_MACHINE\SOFTWARE\ORACLE\" & subkey & " changed for AMERICAN_AMERICA.WE8MSWIN1252")
                        End If
                    End If
                    NlsLangKey.Close()
                End If
            Next
        Catch ex As Exception
        End Try

        ' This scan runs even if the first root was absent and its scan threw.
        Try
            ' 64 bit OS check
            Dim OracleKey As Microsoft.Win32.RegistryKey
            OracleKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SoftwareWow64OracleKey, True)
            Dim SubOracleKey() As String = OracleKey.GetSubKeyNames
            OracleKey.Close()
            For Each subkey As String In SubOracleKey
                If subkey.ToLower.Contains("oraclient") Or subkey.ToLower.Contains("oradb") Then
                    Dim NlsLangKey As Microsoft.Win32.RegistryKey
                    NlsLangKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SoftwareWow64OracleKey & subkey & "\", True)
                    If Not NlsLangKey.GetValue(NlsKey, String.Empty).ToString.ToUpper.Contains(NlsOracle.ToUpper) Then
                        NlsLangKey.SetValue(NlsKey, NlsOracle)

                        If Language.Contains("fr") Then
                            WriteLog("La valeur du paramètre NLS_LANG de la clé HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\ORACLE\" & subkey & " changé pour AMERICAN_AMERICA.WE8MSWIN1252")
                        Else
                            WriteLog("The value of NLS_LANG parameter of key HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\ORACLE\" & subkey & " changed for AMERICAN_AMERICA.WE8MSWIN1252")
                        End If
                    End If
                    NlsLangKey.Close()
                End If
            Next
        Catch ex As Exception
        End Try

        ' The success message is shown whatever happened in the two scans, because both catches
        ' are empty.
        If Language.Contains("fr") Then
            MsgBox("Les modifications ont été appliquées avec succès.", MsgBoxStyle.Information, "Succès")
            WriteLog("Fin de la modification des paramètres des clients Oracle.")
        Else
            MsgBox("All settings applied sucessfully.", MsgBoxStyle.Information, "Success")
            WriteLog("End changing Oracle clients settings.")
        End If
        ' After the writes, every matched key holds the value, so a new GetOracleObject scan would
        ' also find nothing to do. The button is disabled to match that.
        btnOracle.Enabled = False
    End Sub

    ''' <summary>
    ''' The address is handed to the shell, which opens it with the default handler. The button
    ''' label calls this a download.
    ''' </summary>
    Private Sub btnIPv4OverIPv6_Click(sender As Object, e As EventArgs) Handles btnIPv4OverIPv6.Click
        System.Diagnostics.Process.Start("http://go.microsoft.com/?linkid=9728870")
    End Sub

    Private Sub btnIPv6OverIPv4_Click(sender As Object, e As EventArgs) Handles btnIPv6OverIPv4.Click
        System.Diagnostics.Process.Start("http://go.microsoft.com/?linkid=9732129")
    End Sub

    ''' <summary>
    ''' Appends a line to a per-day file C:\garrirex\traces\FixRegistry\yyyy-MM-dd.log and creates
    ''' the folder when missing. Any exception is swallowed, so logging never interrupts the caller.
    ''' </summary>
    Public Sub WriteLog(ByVal txt As String)
        ' The folder is created on first use, so the log works even before C:\garrirex exists.
        Try
            Dim sw As StreamWriter

            If Not Directory.Exists("C:\garrirex\traces\FixRegistry") Then
                Directory.CreateDirectory("C:\garrirex\traces\FixRegistry")
            End If

            ' The file name is taken from the current date, so a run that crosses midnight
            ' continues in a new file. Opening in append mode keeps earlier entries.
            sw = New StreamWriter("C:\garrirex\traces\FixRegistry\" & String.Format("{0:yyyy-MM-dd}", Date.Now) & ".log", True)
            ' A header is written only when the second-level timestamp changes. For example, two
            ' calls at 10:15:03 give one header followed by two "-->" lines, and a call at
            ' 10:15:04 adds a new header.
            If Not (_lastLogDate = String.Format("{0:dd/MM/yyyy HH:mm:ss}", Date.Now)) Then
                _lastLogDate = String.Format("{0:dd/MM/yyyy HH:mm:ss}", Date.Now)
                sw.WriteLine("*** [" & _lastLogDate & "] ***")
            End If
            sw.WriteLine("  --> " & txt)
            ' The writer is closed on each call, so the file is never held open between log lines.
            sw.Close()
            sw.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' This enables the GreenTree button only if the SerialNumber key exists and can be opened for
    ''' writing.
    ''' </summary>
    Public Sub GetGreenTreeObject()
        Try
            Dim GreenTreeKey As Microsoft.Win32.RegistryKey
            GreenTreeKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("GreenTree_ActiveControlPak\Version_1\SerialNumber\", True)
            ' When the key is missing, OpenSubKey returns Nothing, and the Close call throws after
            ' Enabled was set. The catch then sets it back to False, so the final state still
            ' matches the key.
            btnGreenTree.Enabled = True
            GreenTreeKey.Close()
        Catch ex As Exception
            btnGreenTree.Enabled=False
        End Try
    End Sub

    ''' <summary>
    ''' This adds an access rule granting full control on the SerialNumber key under
    ''' HKEY_CLASSES_ROOT. Any exception, including a missing key, is shown and logged.
    ''' </summary>
    Private Sub btnGreenTree_Click(sender As Object, e As EventArgs) Handles btnGreenTree.Click

        If Language.Contains("fr") Then
            WriteLog("Début du patch GreenTree.")
        Else
            WriteLog("Start patching GreenTree.")
        End If
        
        Try
            Dim GreenTreeKey As Microsoft.Win32.RegistryKey
            GreenTreeKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("GreenTree_ActiveControlPak\Version_1\SerialNumber\", True)
            Dim GreenTreeSecurity As New System.Security.AccessControl.RegistrySecurity
            Dim GreenTreeAccessRight As System.Security.AccessControl.RegistryAccessRule
            Dim userRights As String = String.Empty
            ' The account is given by its display name, which differs with the system language, so
            ' English and French each use their own name. Any other culture leaves userRights
            ' empty.
            If Language.Contains("en") Then
                userRights = "Everyone"
            ElseIf Language.Contains("fr") Then
                userRights = "Tout le monde"
            End If
            ' The rule grants FullControl with ContainerInherit, so subkeys of SerialNumber
            ' inherit the grant. PropagationFlags.None also applies it to the key itself.
            GreenTreeAccessRight = New System.Security.AccessControl.RegistryAccessRule(userRights, System.Security.AccessControl.RegistryRights.FullControl, System.Security.AccessControl.InheritanceFlags.ContainerInherit, System.Security.AccessControl.PropagationFlags.None, System.Security.AccessControl.AccessControlType.Allow)
            GreenTreeSecurity.AddAccessRule(GreenTreeAccessRight)
            ' The RegistrySecurity object was built new and holds only the rule added above. That
            ' object, not the key's current security read back, is what is applied here.
            GreenTreeKey.SetAccessControl(GreenTreeSecurity)
            GreenTreeKey.Close()
            If Language.Contains("fr") Then
                MsgBox("Le patch de sécurité de GreenTree a été appliqué.", MsgBoxStyle.Information, "Succès")
                WriteLog("Le patch de sécurité de GreenTree a été appliqué.")
            Else
                MsgBox("The security patch of GreenTree applied.", MsgBoxStyle.Information, "Success")
                WriteLog("The security patch of GreenTree applied.")
            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            WriteLog(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Registers every .dll and .ocx found under C:\garrirex and its subfolders, logging each
    ''' result. The final message is shown whatever the individual outcomes.
    ''' </summary>
    Private Sub btnDllRegistration_Click(sender As Object, e As EventArgs) Handles btnDllRegistration.Click
        ' C:\garrirex is only searched, never checked here. The button is enabled only when
        ' GetEmgsFiles found the folder at startup.
        If Language.Contains("fr") Then
            WriteLog("Début de l'enregistrement des fichiers Garrirex.")
        Else
            WriteLog("Start registration of Garrirex files.")
        End If


        ' These arrays stay Nothing if the search fails. The For Each loops below then throw, and
        ' their catches log the exception.
        Dim dlls As String() = Nothing
        Dim ocxs As String() = Nothing

        Try
            dlls = Directory.GetFiles("C:\garrirex", "*.dll", SearchOption.AllDirectories)
            ocxs = Directory.GetFiles("C:\garrirex", "*.ocx", SearchOption.AllDirectories)
        Catch ex As Exception
            WriteLog(ex.Message)
        End Try

        Try
            ' Files are handled one at a time and each result is logged. An exception from
            ' ExecuteCommand ends this loop, but the .ocx loop still runs.
            For Each dllFile In dlls
                Dim retVal As String()
                ' The three names listed go to regasm with /codebase and /tlb, which registers
                ' them with COM and writes a type library. Every other .dll goes to regsvr32. The
                ' tests are substrings of the lowercased full path.
                If (dllFile.ToLower.Contains("garrirex.cadnetworking.dll")) Or _
                    (dllFile.ToLower.Contains("garrirexsecurity.dll")) Or _
                   (dllFile.ToLower.Contains("garrirex.com.proqa.dll")) Then

                    ' The path is wrapped in double quotes, so folders containing spaces reach the
                    ' tool as a single argument.
                    retVal = ExecuteCommand("C:\Windows\Microsoft.NET\Framework\v4.0.30319\regasm.exe", """" & dllFile & """ /codebase /tlb", True)
                Else
                    retVal = ExecuteCommand("regsvr32.exe", """" & dllFile & """ /s", True)
                End If
                ' An empty error is taken as success; any error is logged as the result.
                If retVal(1) = String.Empty Then
                    If Language.Contains("fr") Then
                        WriteLog("Enregistrement du DLL < " & dllFile & " > : OK !")
                    Else
                        WriteLog("Registring DLL < " & dllFile & " > : OK !")
                    End If

                Else
                    If Language.Contains("fr") Then
                        WriteLog("Enregistrement du DLL < " & dllFile & " > : " & retVal(1))
                    Else
                        WriteLog("Registring DLL < " & dllFile & " > : " & retVal(1))
                    End If
                End If
            Next
        Catch ex As Exception
            WriteLog(ex.Message)
        End Try

        Try
            For Each ocxFile In ocxs
                ' .ocx files are always registered with regsvr32, and the same empty-error test is
                ' used to decide success.
                Dim retVal As String() = ExecuteCommand("regsvr32.exe", """" & ocxFile & """ /s", True)
                If retVal(1) = String.Empty Then
                    If Language.Contains("fr") Then
                        WriteLog("Enregistrement du DLL < " & ocxFile & " > : OK !")
                    Else
                        WriteLog("Registring DLL < " & ocxFile & " > : OK !")
                    End If
                Else
                    If Language.Contains("fr") Then
                        WriteLog("Enregistrement du DLL < " & ocxFile & " > : " & retVal(1))
                    Else
                        WriteLog("Registring DLL < " & ocxFile & " > : " & retVal(1))
                    End If
                    
                End If
            Next
        Catch ex As Exception
            WriteLog(ex.Message)
        End Try

        ' This message is shown even when some registrations failed. Per-file results appear only
        ' in the log.
        If Language.Contains("fr") Then
            MsgBox("Enregistrement terminé. Pour plus de détails, voir le fichier de traces.", MsgBoxStyle.Information, "Succès")
            WriteLog("Enregistrement terminé.")
        Else
            MsgBox("Registration finished. For more details, see the traces file.", MsgBoxStyle.Information, "Success")
            WriteLog("Registration finished.")
        End If

    End Sub


End Class
