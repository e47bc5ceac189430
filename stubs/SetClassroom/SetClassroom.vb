' Stand-in for SetClassroom.exe, the classroom changer of the classroom system. It asks for the
' classroom name, filled with the current one, and stores it as the Tutor's Server setting under
' HKEY_LOCAL_MACHINE. Cancel leaves the setting as it was.
Imports Microsoft.Win32

Module Program

    Private ReadOnly RegKeyTutorSettings As String = SYNEVELCommon.SYNEVELCommonDefs.GetTutorRegistryRoot & "\Settings"
    Private Const RegValueNameServer As String = "Server"

    Sub Main()
        Dim frm As New Form With {.Text = "Classroom selection", .ClientSize = New Size(320, 80),
                                  .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterScreen}
        Dim txtClassroom As New TextBox With {.Location = New Point(10, 12), .Width = 300}
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(154, 44)}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(235, 44)}

        frm.Controls.AddRange(New Control() {txtClassroom, btnOK, btnCancel})
        frm.AcceptButton = btnOK
        frm.CancelButton = btnCancel

        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(RegKeyTutorSettings)
            txtClassroom.Text = CStr(key.GetValue(RegValueNameServer, ""))
            If frm.ShowDialog() = DialogResult.OK Then
                key.SetValue(RegValueNameServer, txtClassroom.Text)
            End If
        End Using
    End Sub

End Module
