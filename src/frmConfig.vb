' Runs a settings window that reads and writes the study application's configuration through the
' RegLocalMachine object Reg: the product license, the classroom server, the startup password and
' the installation type. Load lays out one list and four stacked panels, applies the culture,
' fills the list and selects an entry. Selecting a list entry shows the matching panel. The
' culture comes from the command line, then from the current user's registry key, and a language
' change is saved back to that key. Changing the classroom starts a separate program, and a
' watchdog thread waits for that program to exit before it refreshes the server address on the UI
' thread.
Imports System.IO
Imports System.ComponentModel
Imports System.Threading
Imports Microsoft.Win32
Imports System.Security.Principal
Imports CMCCommon.CMCCommonDefs ''GetSharedComponentsRegistryRoot

Public Class frmConfig

    ''' <summary>
    ''' Stays False until the end of frmConfig_Load, so the CheckedChanged handlers skip their
    ''' registry writes while Load sets the initial control states.
    ''' </summary>
    Private m_bFormLoaded As Boolean
    ''' <summary>
    ''' Set by IsLicenseServiceInstalled to the folder of the license service image, and only when
    ''' that file exists.
    ''' </summary>
    Private m_sLicServicePath As String
    ''' <summary>
    ''' Supplies the UI strings; each GetString call passes a key and the English text it falls back
    ''' to.
    ''' </summary>
    Private LOCAL As New StudentLocalization.Localization
    ''' <summary>
    ''' RGB packs the components into a Win32 COLORREF integer, and FromWin32 turns that integer
    ''' back into a Color.
    ''' </summary>
    Private CAPTION_BG_COLOR As System.Drawing.Color = System.Drawing.ColorTranslator.FromWin32(RGB(202, 224, 244))
    ''' <summary>
    ''' Declared WithEvents so that Reg_Exception and Reg_SettingSucceeded receive the results of
    ''' each setting written through it.
    ''' </summary>
    Private WithEvents Reg As New RegLocalMachine

    '' For language menu
    Private WithEvents cmnuLangMenu As ContextMenu

    ''' <summary>
    ''' Started by bare name, so Process.Start must be able to resolve it from the working directory
    ''' or the path.
    ''' </summary>
    Private Const TutorExeName As String = "Tutor.exe"
    Private Const LicenseManagerExeName As String = "DynamicLicensingGUI.exe"
    Private Const SetClassroomExeName As String = "SetClassroom.exe"

    '' Keep these identical in studyconfig.cs
    Private Const RegValCulture As String = "Culture"

    ''' <summary>
    ''' Created by StartProcessWatchDogThread on each classroom change; it runs WaitForProcessEnd.
    ''' </summary>
    Private threadWatchDog As System.Threading.Thread

    ''' <summary>
    ''' Values must match the order of the entries that AddListItems adds to lstSystem, because
    ''' lstSystem_SelectedIndexChanged maps the selected index straight onto these members.
    ''' </summary>
    Private Enum SystemItem
        License = 0
        ServerAddress
        TutorPassword
        InstallationMode
    End Enum

    ''' <summary>
    ''' Shared between the UI thread, which sets it in btnSaveServerAddress_Click, and the watchdog
    ''' thread, which polls its Id until the process has gone.
    ''' </summary>
    Private m_oWaitProcess As System.Diagnostics.Process = Nothing

    ''' <summary>
    ''' Used by UpdateServerAddress to call itself again on the UI thread.
    ''' </summary>
    Private Delegate Sub Delegate_UpdateServerAddress()

    ''' <summary>
    ''' Key under HKEY_CURRENT_USER that holds the saved culture; GetCurrentCulture reads it and
    ''' langMenuItem_Click writes it.
    ''' </summary>
    Private ReadOnly Property RegKeyThisApp As String
        Get
            Return GetSharedComponentsRegistryRoot() + "\StudyConfig"
        End Get
    End Property

    ''' <summary>
    ''' Positions each control relative to the one placed before it, so the statements must stay in
    ''' this order.
    ''' </summary>
    Private Sub frmConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '' Init localization
        LOCAL.Init("StudyLocalization", Application.StartupPath)

        Me.BackColor = System.Drawing.Color.FromArgb(229, 240, 250)
        Me.lblServerAddress.BackColor = Me.BackColor

        '' Caption
        With Me.pnlCaption
            .BackColor = CAPTION_BG_COLOR
        End With

        '' Tabs
        With Me.tabComponents
            .Location = New System.Drawing.Point(10, Me.pnlCaption.Top + Me.pnlCaption.Height + 10)
            .Size = New System.Drawing.Size(720, 300)
        End With

        '' List
        With Me.lstSystem
            .Location = New Point(10, 20)
            .Size = New System.Drawing.Size(170, 230)
        End With

        '' License
        With Me.pnlLicense
            .Location = New Point(lstSystem.Left + lstSystem.Width + 20, lstSystem.Top)
            .Size = New System.Drawing.Size(470, lstSystem.Height)
        End With
        With Me.lblLicCaption
            .BackColor = Me.BackColor
            .Width = 500
        End With

        With Me.lblLicCaptionInfo
            .Location = New System.Drawing.Point(10, Me.lblLicCaption.Top + Me.lblLicCaption.Height + 5)
            .Width = Me.lblLicCaption.Width - 20
        End With
        With Me.lblFloatingLicenseTutor
            .Location = New System.Drawing.Point(Me.lblLicCaptionInfo.Left, Me.lblLicCaptionInfo.Top + Me.lblLicCaptionInfo.Height + 10)
        End With
        With Me.LicCombo
            .Location = New System.Drawing.Point(Me.lblFloatingLicenseTutor.Left, Me.lblFloatingLicenseTutor.Top + Me.lblFloatingLicenseTutor.Height + 10)
            .Width = 200
            .Text = Me.Reg.InstalledProduct
        End With

        '' Server address
        With pnlServerAddress
            ' The four panels share one location and size, and lstSystem_SelectedIndexChanged
            ' shows only one of them at a time.
            .Location = Me.pnlLicense.Location
            .Size = Me.pnlLicense.Size
        End With
        With lblServerAddressInfo
            .Location = Me.lblLicCaptionInfo.Location
            .Width = Me.lblLicCaptionInfo.Width
        End With
        With Me.lblServerAddress
            .Width = Me.lblLicCaptionInfo.Width
        End With

        With Me.txtServerAddress
            .Text = Me.Reg.Server
            .Location = New System.Drawing.Point(lblServerAddressInfo.Left, lblServerAddressInfo.Top + lblServerAddressInfo.Height + 10)
            ' Read-only here; the address can only change through the separate classroom program
            ' that btnSaveServerAddress starts.
            .Enabled = False
        End With
        With Me.btnSaveServerAddress
            .Location = New System.Drawing.Point(Me.txtServerAddress.Left + Me.txtServerAddress.Width + 10, Me.txtServerAddress.Top)
        End With

        '' Tutor password 
        With Me.pnlTutorPassword
            .Location = Me.pnlServerAddress.Location
            .Size = Me.pnlServerAddress.Size
        End With
        With Me.lblTutorPWDCaption
            .BackColor = Me.BackColor
            .Location = Me.lblLicCaption.Location
        End With
        With Me.lblTutorPWDInfo
            .Location = Me.lblLicCaptionInfo.Location
            .Width = Me.lblLicCaptionInfo.Width
        End With
        With Me.chkPassword
            .Location = New System.Drawing.Point(Me.lblTutorPWDInfo.Left, Me.lblTutorPWDInfo.Top + Me.lblTutorPWDInfo.Height)
        End With
        With Me.pnlPasswordInput
            .Location = New System.Drawing.Point(Me.chkPassword.Left, Me.chkPassword.Top + Me.chkPassword.Height)
            .Size = New System.Drawing.Size(Me.pnlPasswordInput.Parent.Width - Me.pnlPasswordInput.Left, Me.pnlPasswordInput.Parent.Height - Me.pnlPasswordInput.Top)
        End With

        With Me.lblCurrentPWDText
            .Location = New System.Drawing.Point(18, 5)
        End With

        With Me.lblCurrentPWD
            .Location = New System.Drawing.Point(Me.lblCurrentPWDText.Left + Me.lblCurrentPWDText.Width, Me.lblCurrentPWDText.Top)
        End With

        With btnPWD
            .Location = New System.Drawing.Point(Me.lblCurrentPWD.Left + Me.lblCurrentPWD.Width + 15, Me.lblCurrentPWD.Top)
        End With

        Me.lblCurrentPWD.Text = ""

        Dim sPwd = Reg.Password

        ' A Nothing password means protection is off. Setting Checked fires
        ' chkPassword_CheckedChanged, which at this point only updates pnlPasswordInput visibility
        ' because m_bFormLoaded is still False.
        If sPwd Is Nothing Then
            Me.chkPassword.Checked = False
        Else
            Me.lblCurrentPWD.Text = sPwd
            Me.chkPassword.Checked = True
        End If


        rbStandardInstallationType.Width = Me.lblLicCaptionInfo.Width
        rbMultipointInstallationType.Width = Me.lblLicCaptionInfo.Width
        ' Compared case-insensitively, and every value other than multipoint selects the standard
        ' button.
        If Reg.InstallationType.ToUpperInvariant = "multipoint".ToUpperInvariant Then
            rbMultipointInstallationType.Checked = True
        Else
            rbStandardInstallationType.Checked = True
        End If
        '' Installation mode
        With pnlInstallationMode
            .Location = pnlTutorPassword.Location
            .Size = pnlTutorPassword.Size
        End With

        With lblInstallationModeCaption
            .BackColor = Me.BackColor
            .Location = lblLicCaption.Location
        End With

        With rbStandardInstallationType
            .Location = New System.Drawing.Point(lblInstallationModeCaption.Left, lblInstallationModeCaption.Top + 50)
        End With

        With rbMultipointInstallationType
            .Location = New System.Drawing.Point(lblInstallationModeCaption.Left, rbStandardInstallationType.Top + 60)
        End With

        '' Bottom
        With Me.pnlBottom
            .Location = New System.Drawing.Point(0, Me.tabComponents.Top + Me.tabComponents.Height + 10)
            .BackColor = Me.pnlCaption.BackColor
            .Height = 40
        End With
        ' The window height and width are derived from the bottom panel and the tab control, with
        ' 40 and 20 pixel margins.
        Me.Height = pnlBottom.Top + pnlBottom.Height + 40
        Me.Width = Me.tabComponents.Left + Me.tabComponents.Width + 20

        '' Set width of captions
        Me.pnlCaption.Width = Me.Width
        Me.pnlBottom.Width = Me.Width
        With Me.btnClose
            ' Vertical centring divides with /, which gives a Double that is rounded to the
            ' nearest even Integer; for a 23 pixel button, (40 - 23) / 2 = 8.5, which becomes 8.
            .Location = New System.Drawing.Point(Me.tabComponents.Left + Me.tabComponents.Width - btnClose.Width, (Me.pnlBottom.Height - btnClose.Height) / 2)
        End With

        With Me.btnCloseAndStartTutor
            ' Placed to the left of btnClose, offset by btnClose's width plus 5 pixels.
            .Location = New System.Drawing.Point(Me.btnClose.Left - Me.btnClose.Width - 5, Me.btnClose.Top)
            ' The Tutor can only be started from here once a product is set in LicCombo.
            .Enabled = Me.LicCombo.Text.Length > 0
        End With

        With Me.btnLang
            .Location = New System.Drawing.Point(Me.btnCloseAndStartTutor.Left - Me.btnCloseAndStartTutor.Width - 10, Me.btnClose.Top)
            .BackColor = .Parent.BackColor
        End With
        With lblStatus
            .Location = New Point(10, (pnlBottom.Height - lblStatus.Height) / 2)
            .Text = ""
        End With

        '' Set current culture
        CultureChanged(GetCurrentCulture)

        '' Add culture items to language menu
        CreateLanguageMenuItems()

        ' Runs after the list has been filled, so setting SelectedIndex has an item to select.
        SelectItem()

        m_bFormLoaded = True

    End Sub

    ''' <summary>
    ''' Builds the language menu from the cultures the localization reports. The menu is created
    ''' before the null check, so btnLang_MouseClick always has a menu to show, even an empty one.
    ''' Each item's Tag holds its CultureInfo for langMenuItem_Click. Its text is the display name,
    ''' the native name in brackets, a tab and the code in upper case, for example "Finnish (suomi)"
    ''' then "FI".
    ''' </summary>
    Private Sub CreateLanguageMenuItems()

        Dim oList As List(Of System.Globalization.CultureInfo)

        oList = LOCAL.GetAvailableCultures

        cmnuLangMenu = New ContextMenu

        If oList Is Nothing Then
            Exit Sub
        End If

        Dim oItem As MenuItem
        Dim oCultureInfo As System.Globalization.CultureInfo

        For i = 0 To oList.Count - 1

            oCultureInfo = oList(i)
            oItem = New MenuItem(oCultureInfo.DisplayName + "  (" + oCultureInfo.NativeName + ")" + vbTab + oCultureInfo.Name.ToUpperInvariant)
            oItem.Tag = oCultureInfo
            If oCultureInfo.Name.ToUpperInvariant = Me.btnLang.Text.ToUpperInvariant Then
                oItem.Checked = True
            End If
            AddHandler oItem.Click, AddressOf langMenuItem_Click
            cmnuLangMenu.MenuItems.Add(oItem)
        Next

    End Sub

    ''' <summary>
    ''' Resolution order is a command-line CULTURE= switch, then the Culture value under
    ''' RegKeyThisApp, then "en". For example, a command line ending in /Culture=fi  gives "fi": the
    ''' switch name is compared in upper case and the value is trimmed. If several switches appear,
    ''' the last one wins.
    ''' </summary>
    Private Function GetCurrentCulture() As String

        Dim sCulture As String
        Dim sTmp As String
        Dim sArray() As String

        sCulture = ""

        ''
        '' Read command line arguments
        ''
        sTmp = System.Environment.CommandLine.Replace( _
            ControlChars.Quote, "")

        sArray = sTmp.Split(New Char() {System.Char.ConvertFromUtf32(47)})

        ' A single part means no switch separator was present, so there are no switches to scan.
        If sArray.Length > 1 Then
            For i = 0 To sArray.Length - 1
                If sArray(i).ToUpperInvariant.StartsWith("CULTURE=") Then
                    sCulture = sArray(i).Substring("CULTURE=".Length).Trim()
                End If
            Next
        End If

        If sCulture.Length > 0 Then
            Return sCulture
        End If

        ''
        '' If culture from command line not possible -> try registry
        ''
        Dim regKey As RegistryKey = Nothing
        Try
            regKey = Registry.CurrentUser.OpenSubKey(RegKeyThisApp)
            If Not regKey Is Nothing Then
                ' Registry.CurrentUser is used, so each Windows user keeps their own language.
                sCulture = CStr(regKey.GetValue(RegValCulture, "en"))
            End If
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine("StudyConfig: " + ex.Message)
        Finally
            If Not regKey Is Nothing Then
                regKey.Close()
            End If
        End Try

        ' Also covers a missing key or a failed read, since sCulture is still empty in both cases.
        If sCulture.Length = 0 Then
            sCulture = "en"
        End If

        Return sCulture

    End Function

    ''' <summary>
    ''' Dir returns the name of the first file that matches the path, so a non-empty result counts
    ''' as existing.
    ''' </summary>
    Private Function CheckPath(ByVal strPath As String) As Boolean
        '  returns True if path exists

        Dim sPathVerify As String

        '' Check that file exists
        sPathVerify = Dir(strPath)
        If sPathVerify <> "" Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Relabels every control from the localization in the given culture and shows the code in
    ''' upper case on btnLang. It then refills lstSystem, which clears the current selection. The
    ''' handler returns early on index -1, so the visible panel stays as it was.
    ''' </summary>
    Private Sub CultureChanged(ByVal sCulture As String)

        LOCAL.Culture = sCulture

        Me.Text = LOCAL.GetString("APP_TITLE_CONFIG", "Pridelio Study configuration")
        Me.lblCaption.Text = LOCAL.GetString("APP_CAPTION_CONFIG", "Configuration settings")
        Me.lblCaptionInfo.Text = LOCAL.GetString("APP_INFO_CONFIG", "Change Study settings by selecting component and entering new values")

        Me.lblLicCaption.Text = LOCAL.GetString("LIC_CAPTION", "Select the Pridelio Study product to be used")
        Me.lblLicCaptionInfo.Text = LOCAL.GetString("LIC_INFO", "Product number defines which product license is requested from Pridelio Study Server for this product.")
        Me.lblFloatingLicenseTutor.Text = LOCAL.GetString("LIC_PRODUCT", "Selected Pridelio Study product:")

        Me.lblServerAddress.Text = LOCAL.GetString("SRV_CAPTION", "Select the desired Classroom which Study Tutor will be using (computer running the communications service)")
        Me.lblServerAddressInfo.Text = LOCAL.GetString("SRV_INFO", "In usual classroom installations, the communications service is being run on the Tutor's computer (Classroom = PRIDELIO Classroom). In more complex environments, there may be a dedicated computer running the service for multiple classrooms.")
        Me.btnSaveServerAddress.Text = LOCAL.GetString("BTN_CHANGE", "Change") + "..."
        Me.ToolTip1.SetToolTip(Me.btnSaveServerAddress, LOCAL.GetString("TTIP_OPEN_CROOM", "Open Classroom selection dialog"))

        Me.lblInstallationModeCaption.Text = LOCAL.GetString("INST_CAPTION", "Define type of the system which this Tutor is connected to")
        Me.rbMultipointInstallationType.Text = LOCAL.GetString("RB_MULTIPOINT_1", "Windows MultiPoint installation:") + vbCrLf + LOCAL.GetString("RB_MULTIPOINT_2", "System where Study Tutor and Students are installed to Windows MultiPoint Server and used by thin clients.")
        Me.rbStandardInstallationType.Text = LOCAL.GetString("RB_STD_1", "Standard installation:") + vbCrLf + LOCAL.GetString("RB_STD_2", "System where Study Tutor and every student has own PC to work on.")

        Me.lblTutorPWDCaption.Text = LOCAL.GetString("PWD_CAPTION_CONFIG", "Select if a password is required at Tutor start up")
        Me.lblTutorPWDInfo.Text = LOCAL.GetString("PWD_INFO", "In usual classroom installations a password protection is not needed. In some installations, where the same PC is used by Tutor and students a password requirement is necessary (Multipoint server environments).")
        Me.chkPassword.Text = LOCAL.GetString("CHK_PWD", "Password protected")
        Me.lblCurrentPWDText.Text = LOCAL.GetString("PWD_CURRENT", "Current password:")
        Me.btnPWD.Text = LOCAL.GetString("BTN_CHANGE", "Change")

        Me.TabPage1.Text = LOCAL.GetString("STUDYCONFIG_TABSYSTEM", "System")
        Me.btnClose.Text = LOCAL.GetString("BTN_CLOSE", "Close")
        Me.btnCloseAndStartTutor.Text = LOCAL.GetString("BTN_CLOSE_START", "Close and start Tutor")
        Me.btnLang.Text = sCulture.ToUpperInvariant
        Me.ToolTip1.SetToolTip(Me.btnLang, LOCAL.GetString("TTIP_CHANGE_LANG", "Click to change language"))

        AddListItems(lstSystem)

    End Sub

    ''' <summary>
    ''' Only lstSystem is filled; any other ListBox passed in is just cleared.
    ''' </summary>
    Private Sub AddListItems(ByVal lst As ListBox)
        lst.Items.Clear()

        If lst Is lstSystem Then
            lstSystem.Items.Add(LOCAL.GetString("LST_PRODLIC", "Product licensing"))
            lstSystem.Items.Add(LOCAL.GetString("LST_CROOM", "Classroom selection"))
            lstSystem.Items.Add(LOCAL.GetString("LST_PWD", "Password protection"))
            lstSystem.Items.Add(LOCAL.GetString("LST_INSTTYPE", "Installation type"))
        End If

    End Sub

    ''' <summary>
    ''' Reads /TAB= and /ITEM= from the command line to choose the opening page. Matching is
    ''' case-sensitive, so only upper-case switch names are recognised. A missing TAB counts as 0,
    ''' and then ITEM picks the list entry, for example /ITEM=2 opens password protection; any other
    ''' TAB value selects the first entry.
    ''' </summary>
    Private Sub SelectItem()

        Dim nTabIndex As Integer
        Dim nItemIndex As Integer
        Dim sCmdLine As String
        Dim sArray() As String

        '' When there are more than 2 options, they can be directed
        '' from command line by parameters TAB and ITEM
        ''

        sCmdLine = System.Environment.CommandLine.Replace( _
            ControlChars.Quote, "")

        sArray = sCmdLine.Split(New Char() {System.Char.ConvertFromUtf32(47)})

        ''  "/TAB=", "/ITEM="
        If sArray.Length > 1 Then
            For i = 0 To sArray.Length - 1
                If sArray(i).StartsWith("TAB=") Then
                    ' Val reads the leading digits and gives 0 when there are none, so TAB=abc
                    ' behaves like TAB=0.
                    nTabIndex = CInt(Val(sArray(i).Replace("TAB=", "")))
                End If
                If sArray(i).StartsWith("ITEM=") Then
                    nItemIndex = CInt(Val(sArray(i).Replace("ITEM=", "")))
                End If
            Next
        End If

        If nTabIndex = 0 Then
            tabComponents.SelectTab(0)
            lstSystem.SelectedIndex = nItemIndex
        Else
            tabComponents.SelectTab(0)
            lstSystem.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Stops the timer first so that a clear already scheduled for an older message cannot wipe the
    ''' new one. The timer is restarted only for non-empty text when auto-clear is requested, and
    ''' tmrStatus_Tick then blanks the label. Red marks errors and blue marks information.
    ''' </summary>
    Private Sub WriteStatus(ByVal sText As String, ByVal bHilight As Boolean, ByVal bClearAutomaticly As Boolean)

        tmrStatus.Enabled = False

        lblStatus.Text = sText
        If bHilight Then
            lblStatus.ForeColor = Color.Red
        Else
            lblStatus.ForeColor = Color.Blue
        End If

        If lblStatus.Text.Length > 0 Then
            If bClearAutomaticly = True Then
                tmrStatus.Enabled = True
            End If
        End If

        ' Repaints at once so the message shows even while the UI thread keeps working.
        lblStatus.Refresh()

    End Sub

    ''' <summary>
    ''' Returns the started process, or Nothing when Windows cannot start the program, in which case
    ''' the reason is shown in red in the status bar.
    ''' </summary>
    Private Function StartProcess(ByVal sProcessName As String, ByVal sArgs As String) As System.Diagnostics.Process

        Try
            Return System.Diagnostics.Process.Start(sProcessName, sArgs)
        Catch ex As Win32Exception
            System.Diagnostics.Trace.WriteLine("StudyConfig: " + ex.Message)
            WriteStatus(LOCAL.GetString("STATUS_OPENPRG_FAILED", "Opening program failed.") + " " + ex.Message, True, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' True only when the service's image path is set and names an existing file. Surrounding
    ''' quotes are trimmed first, because service image paths are often quoted.
    ''' </summary>
    Private Function IsLicenseServiceInstalled() As Boolean

        Dim sImagePath As String

        sImagePath = Reg.LicenseServiceImagePath

        If sImagePath.Length = 0 Then
            Return False
        End If

        sImagePath = sImagePath.Trim(New Char() {ControlChars.Quote})

        Try
            Dim file As New FileInfo(sImagePath)

            If file.Exists Then
                m_sLicServicePath = file.DirectoryName
            End If

            Return file.Exists

        Catch ex As System.ComponentModel.Win32Exception
            System.Diagnostics.Trace.WriteLine("StudyConfig: " + ex.Message)

        End Try

        Return False

    End Function

    ''' <summary>
    ''' Checks that the classroom program is present next to this application, then starts
    ''' WaitForProcessEnd on a new thread. m_oWaitProcess must be set before this call; if it is
    ''' Nothing, the loop is skipped and the address refreshes at once. A False result leaves
    ''' btnSaveServerAddress enabled in the click handler.
    ''' </summary>
    Function StartProcessWatchDogThread() As Boolean

        Dim sFullfilename As String

        '' SetClassroom.exe (since version 8.2.0.+)
        sFullfilename = Application.StartupPath + Path.DirectorySeparatorChar + SetClassroomExeName
        Dim file As New FileInfo(sFullfilename)

        If file.Exists = False Then
            WriteStatus(LOCAL.GetString("STATUS_SETCLASSROOM_NOTFOUND", "Classroom changer not found!"), True, True)
            Return False
        End If

        '' Create Thread
        threadWatchDog = New Thread(AddressOf WaitForProcessEnd)
        threadWatchDog.Priority = ThreadPriority.Highest

        '' Start thread
        threadWatchDog.Start()
        Return True

    End Function

    ''' <summary>
    ''' Runs on the watchdog thread. Every 100 ms it checks whether a process with the waited-for Id
    ''' is still running, and once none is found it refreshes the address.
    ''' </summary>
    Private Sub WaitForProcessEnd()

        Dim bProcOk As Boolean

        While Not m_oWaitProcess Is Nothing

            bProcOk = False

            For Each process As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
                If process.Id = m_oWaitProcess.Id Then
                    bProcOk = True
                    Exit For
                End If
            Next

            If Not bProcOk Then
                Exit While
            End If

            Thread.Sleep(100)

        End While

        UpdateServerAddress()

    End Sub

    ''' <summary>
    ''' Updates only server address on tab with specified subject
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateServerAddress()

        ' Called from the watchdog thread, so the work is posted to the UI thread, where the
        ' controls may be touched.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Delegate_UpdateServerAddress(AddressOf UpdateServerAddress))
            Exit Sub
        End If

        Dim sServerAddress As String

        '' Since version 8.2.*
        sServerAddress = Me.Reg.Server

        ' Compared case-insensitively, so a change only in letter case does not report a new
        ' classroom.
        If txtServerAddress.Text.ToUpperInvariant.Equals(sServerAddress.ToUpperInvariant) = False Then
            Me.WriteStatus(LOCAL.GetString("STATUS_CLASSROOM_CHANGED", "Classroom name changed"), False, True)
        End If

        txtServerAddress.Text = sServerAddress
        ' Enables the button again now that the classroom program has exited.
        btnSaveServerAddress.Enabled = True

    End Sub

    ''' <summary>
    ''' Checks the current Windows identity for membership of the built-in Administrators role.
    ''' </summary>
    Public Function IsAdmin() As Boolean

        Dim identity As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim principal As New WindowsPrincipal(identity)
        Return principal.IsInRole(WindowsBuiltInRole.Administrator)

    End Function

    ''' <summary>
    ''' Try start using admin rights
    ''' </summary>
    ''' <param name="sFileFullname"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function StartProcessAsAdministrator(sFileFullname As String) As Process

        Return StartProcessAsAdministrator(sFileFullname, "")

    End Function

    ''' <summary>
    ''' The runas verb, which needs UseShellExecute, asks Windows to elevate only when the user is
    ''' not already an administrator. A Win32Exception, for example when the user declines
    ''' elevation, is traced and Nothing is returned.
    ''' </summary>
    Public Function StartProcessAsAdministrator(sFileFullname As String, sArgs As String) As Process
        Dim psi As New ProcessStartInfo()

        With psi
            .UseShellExecute = True

            ' Set the working directory
            .WorkingDirectory = System.Environment.CurrentDirectory

            ' Set the process to run
            .FileName = sFileFullname

            ' Add arguments
            .Arguments = sArgs

            If IsAdmin() = False Then
                ' Set the process to run as administrator
                .Verb = "runas"
            End If

        End With

        ' Start process
        Try
            Return Process.Start(psi)
        Catch ex As Win32Exception
            System.Diagnostics.Trace.WriteLine("Config: StartProcessAsAdministrator exception: " + ex.Message)
            Return Nothing
        End Try

    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnCloseAndStartTutor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseAndStartTutor.Click

        '' Start without any parameters
        StartProcess(TutorExeName, "")
        ' The form closes whether or not the Tutor started.
        Me.Close()

    End Sub

    Private Sub btnOpenActivationTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' Start classroom changer desktop application
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSaveServerAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveServerAddress.Click

        ' The returned process is kept so the watchdog can wait for it to exit. When starting
        ' fails, StartProcess returns Nothing and the button stays enabled.
        m_oWaitProcess = StartProcess(Application.StartupPath + Path.DirectorySeparatorChar + SetClassroomExeName, String.Empty)

        If Not m_oWaitProcess Is Nothing Then
            ' The button stays disabled while the watchdog runs, so only one classroom program is
            ' waited on at a time.
            btnSaveServerAddress.Enabled = Not StartProcessWatchDogThread()
        End If

    End Sub

    Private Sub lstSystem_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSystem.SelectedIndexChanged

        Dim lst As ListBox

        lst = CType(sender, ListBox)

        If lst.SelectedIndex < 0 Then
            Exit Sub
        End If

        ' The index is mapped through SystemItem, so the list order and the enum order must stay
        ' aligned.
        Select Case lst.SelectedIndex
            Case Is < 0
                Me.pnlLicense.Visible = False
                Me.pnlServerAddress.Visible = False
                Me.pnlTutorPassword.Visible = False
                Me.pnlInstallationMode.Visible = False
            Case SystemItem.License
                Me.pnlLicense.Visible = True
                Me.pnlServerAddress.Visible = False
                Me.pnlTutorPassword.Visible = False
                Me.pnlInstallationMode.Visible = False
            Case SystemItem.ServerAddress
                Me.pnlLicense.Visible = False
                Me.pnlServerAddress.Visible = True
                ' Focus goes to the address box when its panel is shown.
                Me.txtServerAddress.Focus()
                Me.pnlTutorPassword.Visible = False
                Me.pnlInstallationMode.Visible = False
            Case SystemItem.TutorPassword
                Me.pnlLicense.Visible = False
                Me.pnlServerAddress.Visible = False
                Me.pnlTutorPassword.Visible = True
                Me.pnlInstallationMode.Visible = False
            Case SystemItem.InstallationMode
                Me.pnlLicense.Visible = False
                Me.pnlServerAddress.Visible = False
                Me.pnlTutorPassword.Visible = False
                Me.pnlInstallationMode.Visible = True
        End Select

    End Sub

    ''' <summary>
    ''' Shared by both radio buttons; checking one unchecks the other, so each user choice raises
    ''' two events.
    ''' </summary>
    Private Sub InstallationType_CheckedChanged(sender As Object, e As EventArgs) Handles rbMultipointInstallationType.CheckedChanged, rbStandardInstallationType.CheckedChanged

        If Not Me.m_bFormLoaded Then
            Exit Sub
        End If

        Dim rb As RadioButton

        rb = CType(sender, RadioButton)

        '' Ignore the uncheck events
        If rb.Checked = False Then
            Exit Sub
        End If

        If rb Is rbMultipointInstallationType Then
            Reg.InstallationType = "multipoint"
        End If

        If rb Is rbStandardInstallationType Then
            Reg.InstallationType = "standard"
        End If
    End Sub

    ''' <summary>
    ''' Status label change handler.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmrStatus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStatus.Tick
        lblStatus.Text = ""
    End Sub

    ''' <summary>
    ''' Set password input enabled/disabled.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkPassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPassword.CheckedChanged

        ' Visibility follows the checkbox even during Load; only the registry write waits for
        ' m_bFormLoaded.
        Me.pnlPasswordInput.Visible = Me.chkPassword.Checked

        If Not Me.m_bFormLoaded Then
            Exit Sub
        End If

        If Me.chkPassword.Checked Then
            ' Turning protection back on stores the password currently shown, which is empty after
            ' an earlier uncheck.
            Reg.Password = Me.lblCurrentPWD.Text
        Else
            ' Turning protection off deletes the stored password and clears the label, so it will
            ' not be restored.
            Reg.RemovePassword()
            Me.lblCurrentPWD.Text = ""
        End If

    End Sub


    ''' <summary>
    ''' Open password input form. No more than one open form is allowed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnPWD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPWD.Click

        Dim frm As New frmPassword()
        frm.Password = Me.lblCurrentPWD.Text
        frm.Text = "Password input"

        frm.lblCaption.Text = "Give new password"

        ' The dialog is modal, and only OK stores the new password and updates the label.
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Reg.Password = frm.Password
            Me.lblCurrentPWD.Text = frm.Password
        End If

        frm = Nothing

    End Sub

    ''' <summary>
    ''' Writes every selection straight to the registry and enables the start button only when a
    ''' product is set.
    ''' </summary>
    Private Sub LicCombo_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LicCombo.SelectedValueChanged
        Reg.InstalledProduct = LicCombo.Text
        btnCloseAndStartTutor.Enabled = (LicCombo.Text.Length > 0)
    End Sub

    Private Sub btnLang_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLang.MouseClick

        ' The menu opens at the clicked point, measured relative to btnLang.
        cmnuLangMenu.Show(btnLang, New Point(e.X, e.Y))
    End Sub

    ''' <summary>
    ''' Applies the chosen culture to the whole form, moves the check mark to the matching item, and
    ''' saves the culture code under HKEY_CURRENT_USER so that GetCurrentCulture uses it at the next
    ''' start.
    ''' </summary>
    Private Sub langMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim oItem As MenuItem
        Dim oInCulture As System.Globalization.CultureInfo

        oItem = CType(sender, MenuItem)
        oInCulture = CType(oItem.Tag, System.Globalization.CultureInfo)

        Me.LOCAL.Culture = oInCulture.Name
        CultureChanged(oInCulture.Name)

        '' Mark current menu item
        For Each oMenuItem As MenuItem In cmnuLangMenu.MenuItems

            oMenuItem.Checked = False
            Dim oCultureInfo = CType(oMenuItem.Tag, System.Globalization.CultureInfo)

            If oInCulture.Name.ToUpperInvariant = oCultureInfo.Name.ToUpperInvariant Then
                oMenuItem.Checked = True
            End If

        Next

        Dim regKey As RegistryKey = Nothing
        Try
            ' CreateSubKey opens the key or creates it on first use, so the first language change
            ' can be saved.
            regKey = Registry.CurrentUser.CreateSubKey(RegKeyThisApp)
            If Not regKey Is Nothing Then
                regKey.SetValue(RegValCulture, oInCulture.Name)
            End If
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine("StudyConfig: " + ex.Message)
        Finally
            If Not regKey Is Nothing Then
                regKey.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Raised by Reg when a write fails; the message is shown in red and cleared automatically.
    ''' </summary>
    Private Sub Reg_Exception(ByVal sMessage As String) Handles Reg.Exception
        Me.WriteStatus(LOCAL.GetString("STATUS_SETTING_FAILED", "Setting failed.") + " " + sMessage, True, True)
    End Sub

    ''' <summary>
    ''' Raised by Reg after a successful write; the confirmation is shown in blue and cleared
    ''' automatically.
    ''' </summary>
    Private Sub Reg_SettingSucceeded(ByVal sValueName As String) Handles Reg.SettingSucceeded
        Me.WriteStatus(LOCAL.GetString("STATUS_SETTING_OK", "Setting succeeded"), False, True)
    End Sub
End Class
