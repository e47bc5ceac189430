Imports System.Windows.Forms

''' <summary>
''' A dialog that edits a password. The caller sets Password before showing it. OK copies the text
''' box into Password and returns DialogResult.OK. Cancel leaves Password unchanged.
''' </summary>
Public Class frmPassword

    Private m_sPassword As String

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Me.Password = txtPassword.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmPassword_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The text box is filled from Password only here, so Password must be set before the form
        ' loads; Select puts the caret in the box.
        txtPassword.Text = Me.Password
        txtPassword.Select()
    End Sub

    Public Property Password As String
        Get
            Return Me.m_sPassword
        End Get
        Set(value As String)
            Me.m_sPassword = value
        End Set
    End Property
End Class
