' Exit confirmation that reads its expected word from a registry value on load, writing a default
' there when the value is missing and using that default when any registry step throws. A stored
' value equal to the ignore constant prefills and locks the text box, so Yes succeeds without
' typing. Yes compares the typed text with the loaded word; a mismatch clears the box and flags an
' error that the next edit removes.
Option Explicit On 
Option Strict On

Imports System
Imports System.Windows.Forms
Imports Microsoft.Win32

''' <summary>
''' Exit confirmation. DialogResult becomes Yes only when the typed text matches the stored word.
''' The No button and other closes return Cancel.
''' </summary>
Public Class SecureExit

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public regKey As RegistryKey
    Dim passwd As String

    Private Const DEFAULT_EXIT_PASSWORD As String = "agilentoda"
    Private Const IGNORE_EXIT_PASSWORD As String = "********"

    ' ********************************************************************************
    Private Sub SecureExit_Load(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles MyBase.Load
        ' ********************************************************************************
        Dim modName As String = MainForm.CommonAppDataReg
        Try
            ' CreateSubKey opens the key or creates it; if it throws, regKey stays Nothing and the
            ' Catch supplies the default word.
            regKey = Registry.LocalMachine.CreateSubKey(modName)
            If regKey.GetValue("ExitWord") Is Nothing = True Then
                regKey.SetValue("ExitWord", DEFAULT_EXIT_PASSWORD)
            End If

            passwd = CType(regKey.GetValue("ExitWord"), String)
        Catch ex As Exception
            passwd = DEFAULT_EXIT_PASSWORD
        Finally
            ' Guards against the Nothing case above, so Close runs only on a key that was actually
            ' opened.
            If regKey IsNot Nothing Then
                regKey.Close()
            End If
        End Try

        ' Ignore Exit Password in Resgistry
        If passwd = IGNORE_EXIT_PASSWORD Then
            ' The prefilled text equals passwd, so the Yes comparison passes even though the box
            ' is disabled.
            txtPassword.Text = IGNORE_EXIT_PASSWORD
            txtPassword.Enabled = False
        End If

    End Sub

    ' ********************************************************************************
    Private Sub txtPassword_TextChanged(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        ' ********************************************************************************
        ErrorProvider1.SetError(txtPassword, "")
    End Sub

    ' ********************************************************************************
    Private Sub btnYes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnYes.Click
        ' ********************************************************************************

        If txtPassword.Text = passwd Then
            DialogResult = Windows.Forms.DialogResult.Yes
            Me.Close()
        Else
            ' Clearing the text raises TextChanged, which erases any error, so the new error must
            ' be set afterwards or it would be wiped at once.
            txtPassword.Text = ""
            ErrorProvider1.SetError(txtPassword, "Password was incorrect.")
        End If
    End Sub

    ' ********************************************************************************
    Private Sub btnNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNo.Click
        ' ********************************************************************************
        Me.Close()
    End Sub

End Class
