Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs frmConfig as the program does, with the registry in a temporary folder (tests/run.sh) and
''' the localization files and stand-ins beside the tests.
''' </summary>
Public Class StudyConfigTests

    ''' <summary>
    ''' Same key that SetClassroom.exe writes the Server value under, so the tests and the classroom
    ''' changer share one place; Store and Stored both work on it.
    ''' </summary>
    Private ReadOnly SettingsKey As String = SYNEVELCommon.SYNEVELCommonDefs.GetTutorRegistryRoot & "\Settings"
    ''' <summary>
    ''' Per-user key where frmConfig keeps the chosen language; the language test reads its Culture
    ''' value.
    ''' </summary>
    Private ReadOnly CultureKey As String = CMCCommon.CMCCommonDefs.GetSharedComponentsRegistryRoot & "\StudyConfig"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test: it removes the
    ''' whole Tutor tree and the language key so each test starts with nothing stored, and False
    ''' keeps a missing key from throwing.
    ''' </summary>
    Public Sub New()
        Registry.LocalMachine.DeleteSubKeyTree(SYNEVELCommon.SYNEVELCommonDefs.GetTutorRegistryRoot, False)
        Registry.CurrentUser.DeleteSubKeyTree(CultureKey, False)
    End Sub

    ''' <summary>
    ''' CreateSubKey opens the key for writing and creates it first when the constructor has just
    ''' removed it.
    ''' </summary>
    Private Sub Store(ByVal sValueName As String, ByVal oValue As Object)
        Using key = Registry.LocalMachine.CreateSubKey(SettingsKey)
            key.SetValue(sValueName, oValue)
        End Using
    End Sub

    ''' <summary>
    ''' Gives Nothing when the value does not exist, which the password test relies on after
    ''' unticking.
    ''' </summary>
    Private Function Stored(ByVal sValueName As String) As Object
        Using key = Registry.LocalMachine.CreateSubKey(SettingsKey)
            Return key.GetValue(sValueName)
        End Using
    End Function

    ''' <summary>
    ''' Show runs the form's load, SelectedIndex picks which System item is open (0 licensing, 1
    ''' classroom, 2 password, 3 installation type), and DoEvents lets queued messages run before
    ''' the caller asserts.
    ''' </summary>
    Private Shared Function ShowConfig(Optional ByVal iItem As Integer = 0) As frmConfig
        Dim frm As New frmConfig
        frm.Show()
        frm.lstSystem.SelectedIndex = iItem
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Polls for up to 15 seconds while pumping messages, so form timers and process-exit handlers
    ''' can run on this thread; the last check is returned so a condition met right at the deadline
    ''' still passes.
    ''' </summary>
    Private Shared Function WaitFor(ByVal bDone As Func(Of Boolean)) As Boolean
        Dim tEnd = DateTime.Now.AddSeconds(15)
        While Not bDone() AndAlso DateTime.Now < tEnd
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return bDone()
    End Function

    ''' <summary>
    ''' Reads a non-public instance field by name through reflection; a wrong name makes GetField
    ''' give Nothing and the call fail.
    ''' </summary>
    Private Shared Function PrivateField(ByVal frm As frmConfig, ByVal sName As String) As Object
        Return GetType(frmConfig).GetField(sName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)
    End Function

    ''' <summary>
    ''' Answers the password dialog once it is open: gives back the text it was filled with.
    ''' </summary>
    Private Shared Function AnswerPasswordDialog(ByVal frm As frmConfig, ByVal sNew As String, ByVal bOK As Boolean) As String
        ' Stays Nothing if no visible password dialog is found before the click returns.
        Dim sShown As String = Nothing
        ' A Windows Forms timer ticks on this thread, so it can act while the click on btnPWD is
        ' still running; it is started before the click because the answer has to come from inside
        ' that click.
        Using tmr As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     For Each f As Form In Application.OpenForms
                                         Dim dlg = TryCast(f, frmPassword)
                                         If dlg IsNot Nothing AndAlso dlg.Visible Then
                                             ' Stopped before pressing anything, so a later tick
                                             ' cannot answer the same dialog twice while it
                                             ' closes.
                                             tmr.Stop()
                                             ' The text is taken before it is replaced, so a test
                                             ' can check what the dialog was opened with: "" the
                                             ' first time, then the stored password.
                                             sShown = dlg.txtPassword.Text
                                             dlg.txtPassword.Text = sNew
                                             If bOK Then dlg.OK_Button.PerformClick() Else dlg.Cancel_Button.PerformClick()
                                             Exit For
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            frm.btnPWD.PerformClick()
        End Using
        Return sShown
    End Function

    <Fact>
    Public Sub Start_ShowsStoredSettings()
        ' "Study700" should appear as "700" in LicCombo, and an empty but present Password still
        ' counts as ticked.
        Store("InstalledProduct", "Study700")
        Store("Server", "ROOM-12")
        Store("Password", "")
        Store("InstallationType", "multipoint")

        Using frm = ShowConfig()
            Assert.Equal("System", frm.TabPage1.Text)
            Assert.Equal(New Object() {"Product licensing", "Classroom selection", "Password protection", "Installation type"},
                         frm.lstSystem.Items.Cast(Of Object).ToArray())
            Assert.Equal("700", frm.LicCombo.Text)
            Assert.True(frm.btnCloseAndStartTutor.Enabled)
            Assert.Equal("ROOM-12", frm.txtServerAddress.Text)
            ' The classroom name cannot be typed here; it changes only through the classroom
            ' changer.
            Assert.False(frm.txtServerAddress.Enabled)
            Assert.True(frm.chkPassword.Checked)
            Assert.True(frm.rbMultipointInstallationType.Checked)
        End Using
    End Sub

    ' Gives the process the command line that a start with these arguments would have.
    Private Declare Function mono_runtime_set_main_args Lib "__Internal" (ByVal iArgc As Integer, ByVal sArgv() As String) As Integer

    <Fact>
    Public Sub Start_CultureArgumentInLowerCaseBeforeAnother()
        Dim sArgs = Environment.GetCommandLineArgs()
        ' Sets the process command line as if started with these arguments; the lower-case
        ' /culture=fi placed before another argument checks that it is still found, and btnLang
        ' shows its upper-case form.
        mono_runtime_set_main_args(3, {sArgs(0), "/culture=fi", "/ITEM=2"})
        Try
            Using frm = ShowConfig()
                Assert.Equal("FI", frm.btnLang.Text)
                Assert.Equal("Järjestelmä", frm.TabPage1.Text)
            End Using
        Finally
            ' Restores the real arguments so later tests do not start in Finnish.
            mono_runtime_set_main_args(sArgs.Length, sArgs)
        End Try
    End Sub

    <Fact>
    Public Sub ProductChoice_IsStoredAndEnablesTutorStart()
        Using frm = ShowConfig()
            ' With no InstalledProduct stored, starting the Tutor is not allowed.
            Assert.False(frm.btnCloseAndStartTutor.Enabled)

            ' Choosing an item stores it at once, with no separate save step.
            frm.LicCombo.SelectedItem = "1200"

            Assert.Equal("1200", Stored("InstalledProduct"))
            Assert.Equal("Setting succeeded", frm.lblStatus.Text)
            Assert.Equal(Color.Blue, frm.lblStatus.ForeColor)
            Assert.True(frm.btnCloseAndStartTutor.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Password_TickedChangedAndUnticked()
        Using frm = ShowConfig(2)
            Assert.False(frm.chkPassword.Checked)

            frm.chkPassword.Checked = True
            ' Ticking stores an empty password straight away, before any dialog is answered.
            Assert.Equal(CObj(""), Stored("Password"))

            Assert.Equal("", AnswerPasswordDialog(frm, "secret", True))
            Assert.Equal("secret", Stored("Password"))
            Assert.Equal("secret", frm.lblCurrentPWD.Text)

            ' Cancel keeps both the stored password and the label, though "other" was typed.
            Assert.Equal("secret", AnswerPasswordDialog(frm, "other", False))
            Assert.Equal("secret", Stored("Password"))
            Assert.Equal("secret", frm.lblCurrentPWD.Text)

            frm.chkPassword.Checked = False
            ' Unticking deletes the value instead of storing an empty one.
            Assert.Null(Stored("Password"))
            Assert.Equal("", frm.lblCurrentPWD.Text)
        End Using
    End Sub

    <Fact>
    Public Sub InstallationType_OtherValueShowsStandardAndChoiceIsStored()
        Store("InstallationType", "thin")

        Using frm = ShowConfig(3)
            ' An unknown type shows as standard but is not rewritten until the user picks one.
            Assert.True(frm.rbStandardInstallationType.Checked)
            Assert.Equal("thin", Stored("InstallationType"))

            frm.rbMultipointInstallationType.Checked = True
            Assert.Equal("multipoint", Stored("InstallationType"))

            frm.rbStandardInstallationType.Checked = True
            Assert.Equal("standard", Stored("InstallationType"))
        End Using
    End Sub

    <Fact>
    Public Sub Language_ChosenFromMenuRelabelsAndHoldsAtNextStart()
        Using frm = ShowConfig()
            ' The language menu is reached through its private field; its items carry CultureInfo
            ' tags built from the localization files found, sorted, so EN comes before FI.
            Dim menu = CType(PrivateField(frm, "_cmnuLangMenu"), ContextMenu)
            Dim items = menu.MenuItems.Cast(Of MenuItem).ToList()
            Assert.Equal({"EN", "FI"}, items.Select(Function(i) CType(i.Tag, Globalization.CultureInfo).Name.ToUpperInvariant))
            Assert.True(items(0).Checked)

            ' Clicking FI relabels the open form at once and saves the choice for the user.
            items(1).PerformClick()

            Assert.Equal("Järjestelmä", frm.TabPage1.Text)
            Assert.Equal("Sulje", frm.btnClose.Text)
            Assert.Equal("FI", frm.btnLang.Text)
            Assert.False(items(0).Checked)
            Assert.True(items(1).Checked)
            Using key = Registry.CurrentUser.OpenSubKey(CultureKey)
                Assert.Equal("fi", key.GetValue("Culture"))
            End Using
        End Using

        ' A new form reads the saved culture, so the first System item is already in Finnish.
        Using frm = ShowConfig()
            Assert.Equal("Tuotelisensointi", frm.lstSystem.Items(0))
        End Using
    End Sub

    <Fact>
    Public Sub Classroom_ChangerRunsThenNewNameShows()
        Store("Server", "ROOM-1")

        Using frm = ShowConfig(1)
            ' The click starts SetClassroom.exe and keeps the button disabled until that process
            ' ends.
            frm.btnSaveServerAddress.PerformClick()
            Assert.False(frm.btnSaveServerAddress.Enabled)
            Dim proc = CType(PrivateField(frm, "m_oWaitProcess"), Process)
            Assert.False(proc.HasExited)

            ' The new name is written as the changer would write it, then the process is killed;
            ' its exit makes the form reload the name and re-enable the button.
            Store("Server", "ROOM-2")
            proc.Kill()

            Assert.True(WaitFor(Function() frm.btnSaveServerAddress.Enabled))
            Assert.Equal("ROOM-2", frm.txtServerAddress.Text)
            Assert.Equal("Classroom name changed", frm.lblStatus.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Classroom_ChangerThatCannotStartIsReported()
        ' With the changer moved aside the start fails; Finally moves it back so later tests find
        ' it.
        Dim sChanger = Path.Combine(Application.StartupPath, "SetClassroom.exe")
        File.Move(sChanger, sChanger & ".aside")
        Try
            Using frm = ShowConfig(1)
                frm.btnSaveServerAddress.PerformClick()

                Assert.StartsWith("Opening program failed.", frm.lblStatus.Text)
                Assert.Equal(Color.Red, frm.lblStatus.ForeColor)
                Assert.True(frm.btnSaveServerAddress.Enabled)
            End Using
        Finally
            File.Move(sChanger & ".aside", sChanger)
        End Try
    End Sub

    ' The stand-in tells on standard output that it has started; the test's output is led to a file.
    Private Declare Function open Lib "libc" (ByVal sPath As String, ByVal iFlags As Integer) As Integer
    Private Declare Function dup Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (ByVal fd As Integer, ByVal fd2 As Integer) As Integer
    Private Declare Function close Lib "libc" (ByVal fd As Integer) As Integer

    <Fact>
    Public Sub CloseAndStartTutor_StartsTutorAndCloses()
        Store("InstalledProduct", "500")
        Dim sOut = Path.GetTempFileName()
        ' Keeps a copy of the real standard output so it can be put back afterwards.
        Dim fdStdout = dup(1)

        Dim frm = ShowConfig()
        ' GetTempFileName has already created the file, so opening it without a create flag works.
        Dim fdFile = open(sOut, 1) ' O_WRONLY
        ' Descriptor 1 now points at the file; the Tutor process inherits it and writes its start
        ' line there.
        dup2(fdFile, 1)
        close(fdFile)
        Try
            frm.btnCloseAndStartTutor.PerformClick()
            Assert.True(WaitFor(Function() File.ReadAllText(sOut).Contains("Tutor started.")))
        Finally
            ' Standard output is restored even if the wait fails.
            dup2(fdStdout, 1)
            close(fdStdout)
        End Try
        ' The form closes itself after starting the Tutor, which is why it is not in a Using
        ' block.
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub RemovePassword_NothingStored_ShowsRedFailureThenClears()
        Store("Password", "secret")

        Using frm = ShowConfig(2)
            ' The value is removed after the form has loaded, so the box is still ticked but
            ' deleting the password finds nothing.
            Registry.LocalMachine.OpenSubKey(SettingsKey, True).DeleteValue("Password")
            Dim tStart = DateTime.Now

            frm.chkPassword.Checked = False

            Assert.StartsWith("Setting failed.", frm.lblStatus.Text)
            Assert.Equal(Color.Red, frm.lblStatus.ForeColor)
            Assert.True(WaitFor(Function() frm.lblStatus.Text = ""))
            ' The red failure text stays for at least 2.5 seconds before it clears.
            Assert.True((DateTime.Now - tStart).TotalSeconds >= 2.5)
        End Using
    End Sub

    <Fact>
    Public Sub LicenseMode_OutOfRangeReadsAsNotSet()
        Dim reg As New RegLocalMachine

        reg.LicenseMode = 1
        Assert.Equal(1, reg.LicenseMode)

        ' 2 is stored as is, yet reading it back gives -1, the not-set result.
        reg.LicenseMode = 2
        Assert.Equal(2, Stored("LicenseMode"))
        Assert.Equal(-1, reg.LicenseMode)
    End Sub

    <Fact>
    Public Sub Localization_GivesDefaultForMissingKeyOrCulture()
        Dim local As New StudentLocalization.Localization
        local.Init("StudyLocalization", AppDomain.CurrentDomain.BaseDirectory)

        ' The trailing space is trimmed, so StudyLocalization.fi.txt is read.
        local.Culture = "fi "
        Assert.Equal("Sulje", local.GetString("BTN_CLOSE", "Close"))
        Assert.Equal("default", local.GetString("NO_SUCH_KEY", "default"))

        ' No sv file exists; the texts are cleared, so every key gives its default.
        local.Culture = "sv"
        Assert.Equal("Close", local.GetString("BTN_CLOSE", "Close"))
    End Sub

    <Fact>
    Public Sub StartProcessAsAdministrator_MissingProgramGivesNothing()
        Using frm As New frmConfig
            Using proc = frm.StartProcessAsAdministrator("Tutor.exe")
                Assert.NotNull(proc)
            End Using
            ' A program that cannot be found gives Nothing instead of an exception.
            Assert.Null(frm.StartProcessAsAdministrator("NoSuchProgram.exe", "/x"))
        End Using
    End Sub

End Class
