Imports System.Security
Imports Microsoft.Win32

''' <summary>
''' Reads and writes configuration values under HKEY_LOCAL_MACHINE. Errors are never thrown to
''' callers. Read failures are only written to Trace. Write and delete failures are also raised
''' through the Exception event, and successful writes and deletes raise SettingSucceeded.
''' </summary>
Public Class RegLocalMachine
    Public Delegate Sub ExceptionEventHandler(ByVal sMessage As String)
    Public Delegate Sub SettingSucceededEventHandler(ByVal sValueName As String)
    Private Const RegValueNameLicenseMode As String = "LicenseMode"
    Private Const RegValueNameServer As String = "Server"
    Private Const RegValuePassword As String = "Password"
    Private Const RegValueInstalledProduct As String = "InstalledProduct"
    Private Const RegKeyAppPathStudyServer As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\StudyServer.exe"
    Private Const RegValueStudyServerPath As String = "Path"
    Private Const RegValueInstallationType As String = "InstallationType"
    ''' <summary>
    ''' Overwritten on every Get of LicenseMode, so it only holds the last value read or set; no
    ''' property returns it without reading the registry again.
    ''' </summary>
    Private m_iLicenseMode As Int32
    Private m_sServer As String = ""
    Private m_sPassword As String = Nothing

    ''' <summary>
    ''' Built on each access from the tutor registry root, so every read and write uses whatever
    ''' root the common definitions return at that moment.
    ''' </summary>
    Private ReadOnly Property RegKeyTutorSettings() As String
        Get
            Return SYNEVELCommon.SYNEVELCommonDefs.GetTutorRegistryRoot & "\Settings"
        End Get
    End Property

    Public Event Exception As ExceptionEventHandler
    Public Event SettingSucceeded As SettingSucceededEventHandler

    Public Property LicenseMode() As Int32
        Get
            ' A stored 2 is outside 0..1, so it is logged and -1 (NotSet) is returned. A missing
            ' value also yields the default -1, which is below 0, so it is logged as out of range
            ' as well and -1 is returned.
            m_iLicenseMode = ReadDwordValueFromTutorSettings(RegValueNameLicenseMode, EnumType.LicenseMode.NotSet, EnumType.LicenseMode.Traditional, EnumType.LicenseMode.Floating)

            Return m_iLicenseMode
        End Get
        Set(ByVal Value As Int32)
            ' There is no range check here, and the cached field changes even if the registry
            ' write below fails.
            m_iLicenseMode = Value
            WriteValueToTutorSettings(RegValueNameLicenseMode, Value)
        End Set
    End Property

    Public Property Password() As String
        Get
            m_sPassword = ReadStringValueFromTutorSettings(RegValuePassword, Nothing)
            Return m_sPassword
        End Get
        Set(ByVal Value As String)
            ' Unlike LicenseMode, the setter does not update m_sPassword; the next Get reads the
            ' registry again.
            WriteValue(RegKeyTutorSettings, RegValuePassword, Value)
        End Set
    End Property

    ''' <summary>
    ''' Deletes the stored password. If the settings key is missing, nothing is deleted and no event
    ''' is raised.
    ''' </summary>
    Public Sub RemovePassword()
        Dim key As Microsoft.Win32.RegistryKey = Nothing
        Try
            key = Registry.LocalMachine.OpenSubKey(RegKeyTutorSettings, True)
            If (Not key Is Nothing) Then
                ' With this overload, a missing Password value throws ArgumentException, which the
                ' catches below report through the Exception event.
                key.DeleteValue(RegValuePassword)
                RaiseEvent SettingSucceeded(RegValuePassword)
            End If
        Catch ex As ArgumentNullException
            LogException(ex.Message, True)
        Catch exArgument As ArgumentException
            LogException(exArgument.Message, True)
        Catch oe As ObjectDisposedException
            LogException(oe.Message, True)
        Catch se As SecurityException
            LogException(se.Message, True)
        Catch ue As UnauthorizedAccessException
            LogException(ue.Message, True)
        Finally
            ' Runs on every path, so the writable handle is released even after a caught
            ' exception.
            If (Not key Is Nothing) Then key.Close()
        End Try
    End Sub

    Private Function ReadStringValueFromTutorSettings(ByVal sValueName As String, _
                                                      ByVal sDefaultValue As String) As String
        Return CStr(ReadValueFromKey(RegKeyTutorSettings, sValueName, sDefaultValue))
    End Function

    Private Function ReadDwordValueFromTutorSettings(ByVal sValueName As String, _
                                                     ByVal iDefaultValue As Int32, _
                                                     ByVal iMinValue As Int32, _
                                                     ByVal iMaxValue As Int32) As Int32
        Return ReadDwordValueFromKey(RegKeyTutorSettings, sValueName, iDefaultValue, iMinValue, iMaxValue)
    End Function

    Private Function ReadValueFromKey(ByVal sKey As String, _
                                      ByVal sValueName As String, _
                                      ByVal oDefaultValue As Object) As Object
        Dim oReturnValue As Object
        Dim registryKey As Microsoft.Win32.RegistryKey = Nothing

        ' Preset to the default so that a missing key or any caught exception returns the caller's
        ' default.
        oReturnValue = oDefaultValue
        Try
            ' Opened read-only, which is all GetValue needs.
            registryKey = Registry.LocalMachine.OpenSubKey(sKey)

            If registryKey Is Nothing Then
                ' A missing key is traced but not raised, so callers only see the default value.
                LogException("Reading " & sValueName & " from registry failed. Registry branch " & sKey & " cannot be found")
            Else
                ' GetValue itself returns oDefaultValue when the key exists but the value name
                ' does not.
                oReturnValue = registryKey.GetValue(sValueName, oDefaultValue)
            End If
        Catch ae As ArgumentNullException
            LogException(ae.Message)
        Catch exArgument As ArgumentException
            LogException(exArgument.Message)
        Catch ode As ObjectDisposedException
            LogException(ode.Message)
        Catch ue As UnauthorizedAccessException
            LogException(ue.Message)
        Catch se As SecurityException
            LogException(se.Message)
        Finally
            If (Not registryKey Is Nothing) Then registryKey.Close()
        End Try

        Return oReturnValue
    End Function
    Private Function ReadDwordValueFromKey(ByVal sKey As String, _
                                           ByVal sValueName As String, _
                                           ByVal iDefaultValue As Int32, _
                                           ByVal iMinValue As Int32, _
                                           ByVal iMaxValue As Int32) As Int32
        ' ReadValueFromKey returns iDefaultValue when the key or value is absent, so the range
        ' check below still sees an Int32.
        Dim iReturnValue As Int32 = CInt(ReadValueFromKey(sKey, sValueName, iDefaultValue))
        ' Example: min 0, max 1, stored 5 gives 5 > 1, so the message is traced and the default is
        ' returned.
        If iReturnValue < iMinValue Or iReturnValue > iMaxValue Then
            LogException(sValueName & " in registry was out of range: " & iReturnValue.ToString() & " -> Default value used: " & iDefaultValue.ToString())
            iReturnValue = iDefaultValue
        End If
        Return iReturnValue
    End Function
    Private Function WriteValueToTutorSettings(ByVal sValueName As String, _
                                               ByVal iValue As Int32) As Boolean
        Return WriteValue(RegKeyTutorSettings, sValueName, iValue)
    End Function
    Private Function WriteValue(ByVal sKey As String, _
                                ByVal sValueName As String, _
                                ByVal Value As Object) As Boolean
        Dim registryKey As Microsoft.Win32.RegistryKey = Nothing

        Try
            ' CreateSubKey opens the key for writing, or creates it if absent, so a first write on
            ' a fresh machine still succeeds when access is allowed.
            registryKey = Registry.LocalMachine.CreateSubKey(sKey)
            If registryKey Is Nothing Then
                LogException("Writing " & sValueName & " to registry failed. Registry branch " & sKey & " cannot be opened for writing")
            Else
                ' SetValue infers the registry type from the .NET value: an Int32 from LicenseMode
                ' is stored as a DWORD, and the string setters store strings.
                Call registryKey.SetValue(sValueName, Value)
                RaiseEvent SettingSucceeded(sValueName)
                ' Assigning to the function name sets the result. Every failure path leaves the
                ' Boolean default False.
                WriteValue = True
            End If
        Catch ae As ArgumentNullException
            LogException(ae.Message, True)
        Catch exArgument As ArgumentException
            LogException(exArgument.Message, True)
        Catch ode As ObjectDisposedException
            LogException(ode.Message, True)
        Catch se As SecurityException
            LogException(se.Message, True)
        Catch ue As UnauthorizedAccessException
            LogException(ue.Message, True)
        Finally
            If (Not registryKey Is Nothing) Then registryKey.Close()
        End Try
    End Function

    Public Property InstalledProduct() As String
        Get
            ' An empty string is the default, so a missing value returns "" and skips the
            ' replacement.
            Dim sProduct As String = ReadStringValueFromTutorSettings(RegValueInstalledProduct, "")

            If sProduct.Length > 0 Then
                ' Removes every case-sensitive occurrence, for example "StudyPro" becomes "Pro".
                sProduct = sProduct.Replace("Study", "")
            End If

            Return sProduct
        End Get
        Set(ByVal strValue As String)
            WriteValue(RegKeyTutorSettings, RegValueInstalledProduct, strValue)
        End Set
    End Property

    Public Property InstallationType() As String
        Get
            ' Returns "standard" when the value is absent.
            Return ReadStringValueFromTutorSettings(RegValueInstallationType, "standard")
        End Get
        Set(ByVal value As String)
            WriteValue(RegKeyTutorSettings, RegValueInstallationType, value)
        End Set
    End Property

    Public ReadOnly Property LicenseServiceImagePath() As String
        Get
            ' Always read from ControlSet001 rather than CurrentControlSet. The result is "" when
            ' the service key or ImagePath value is missing.
            Dim sKey As String = "SYSTEM\ControlSet001\Services\LicenseWinService"
            Dim sValueName As String = "ImagePath"

            Return CStr(ReadValueFromKey(sKey, sValueName, ""))
        End Get
    End Property

    Public ReadOnly Property StudyServerPath() As String
        Get
            ' Reads the Path value of the StudyServer.exe App Paths entry, or "" when it is
            ' absent.
            Return CStr(ReadValueFromKey(RegKeyAppPathStudyServer, RegValueStudyServerPath, ""))
        End Get
    End Property

    Public ReadOnly Property Server() As String
        Get
            ' Read-only. The value is reread on every access and cached only as the last result.
            m_sServer = CStr(ReadValueFromKey(RegKeyTutorSettings, RegValueNameServer, ""))

            Return m_sServer
        End Get
    End Property

    ''' <summary>
    ''' Used for read failures: the message is traced but never raised to subscribers.
    ''' </summary>
    Private Sub LogException(ByVal sExceptionText As String)
        LogException(sExceptionText, False)
    End Sub

    Private Sub LogException(ByVal sExceptionText As String, _
                             ByVal bRaiseToCaller As Boolean)
        ' Every message gets the "StudyConfig: " prefix in the Trace output, whether or not it is
        ' raised.
        Trace.WriteLine("StudyConfig: " & sExceptionText)
        If bRaiseToCaller Then RaiseEvent Exception(sExceptionText)
    End Sub

End Class
