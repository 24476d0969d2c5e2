Imports System.Data.SqlClient

Public Class frmLogin

    ' OK means logged in (gloCurrentUser set); Yes means logged in and going on to
    ' frmChangePassword; Cancel closes the program.

    Private Sub frmLogin_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then txtPassword.Text = ""
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If LogIn() Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdChangePassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangePassword.Click
        If LogIn() Then Me.DialogResult = Windows.Forms.DialogResult.Yes
    End Sub

    ''' <summary>
    ''' Checks the user and password: SYSTEM with the system password (PROGRAM_SETTINGS item 44),
    ''' any other user with the password kept, encrypted with gloAESPassword, in USERS. A wrong
    ''' entry is refused and keeps the dialog open.
    ''' </summary>
    Private Function LogIn() As Boolean
        Dim sUser As String = txtUserCode.Text.Trim.ToUpper
        Dim blnFound As Boolean = False
        Dim sPassword As String = ""

        If sUser = "SYSTEM" Then
            sPassword = AES_Decrypt(rSettings(44).ToString, gloAESPassword)
            blnFound = (sPassword <> "" AndAlso sPassword <> "EMPTY")
        Else
            Using cmd As New SqlCommand("SELECT PASSWORD FROM USERS WHERE USER_CODE=@USER_CODE", cnSQL)
                cmd.Parameters.AddWithValue("@USER_CODE", sUser)
                Try
                    Using rdr As SqlDataReader = cmd.ExecuteReader
                        If rdr.Read Then
                            blnFound = True
                            If Not IsDBNull(rdr(0)) AndAlso rdr(0).ToString <> "" Then
                                ' A stored password that does not decrypt lets no one in.
                                sPassword = AES_Decrypt(rdr(0).ToString, gloAESPassword)
                                If sPassword = "" Then blnFound = False
                            End If
                        End If
                    End Using
                Catch ex As SqlException
                    MsgBox(ex.Message)
                    Return False
                End Try
            End Using
        End If

        If Not blnFound OrElse txtPassword.Text <> sPassword Then
            MsgBox("The user name or password you entered is not correct.", MsgBoxStyle.Exclamation, "Log In")
            txtPassword.Text = ""
            txtPassword.Focus()
            Return False
        End If

        gloCurrentUser = sUser
        Return True
    End Function

End Class
