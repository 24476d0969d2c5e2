Imports System.Data.SqlClient

Public Class frmLicenseWizard

    ' Creates the program's database when it is missing (CREATE DATABASE, then the tables and
    ' preload rows of the shipped .dat files through frmUpgradeDatabaseVersion).
    ' Records the serial number and activation key the user enters (LICENSING) and leaves the
    ' verdict to frmMain's own checks (CheckAK). It starts no trial and makes no key.
    ' gloFormLoadModifier is "LICENSING" when frmMain opens it for a missing or refused licence.

    Private Sub frmLicenseWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtRegisteredName.Text = gloRegisteredName
        txtSerial.Text = ""
        txtActivationKey.Text = ""
        If cboProduct.SelectedIndex < 0 Then cboProduct.SelectedIndex = 0
        If DatabaseExists() Then
            lblInfo.Text = "Enter the registered name, product, serial number and activation key of your licence."
        Else
            lblInfo.Text = "The program's database " & gloV6DBName & " will be created on this server. Enter the registered name, product, serial number and activation key of your licence."
        End If
    End Sub

    ''' <summary>
    ''' Creates the program's database when it is missing, then stores the licence as entered and
    ''' closes with OK (gloFormLoadModifier cleared).
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If txtRegisteredName.Text.Trim = "" Then
            MsgBox("Please enter the name the program is registered to.", MsgBoxStyle.Exclamation, "Licensing")
            txtRegisteredName.Focus()
            Exit Sub
        End If
        If txtSerial.Text.Trim.Length < 3 Then
            MsgBox("Please enter the serial number of your licence.", MsgBoxStyle.Exclamation, "Licensing")
            txtSerial.Focus()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Try
            If Not DatabaseExists() AndAlso Not CreateDatabase() Then Exit Sub
            If Not SaveLicence() Then Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try

        gloFormLoadModifier = ""
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Function DatabaseExists() As Boolean
        Using cmd As New SqlCommand("SELECT Count(*) FROM master.dbo.sysdatabases WHERE [name]=@DBNAME", cnSQL)
            cmd.Parameters.AddWithValue("@DBNAME", gloV6DBName)
            Return CInt(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>
    ''' CREATE DATABASE, then every table of V6DATADEF.dat and every preload of V6PRELOAD.dat through
    ''' frmUpgradeDatabaseVersion's CreateTable and FillTable, and the schema version stamped.
    ''' </summary>
    Private Function CreateDatabase() As Boolean
        Dim lstPreload As List(Of String)

        lblInfo.Text = "Creating the database " & gloV6DBName & "..."
        lblInfo.Refresh()
        Using cmd As New SqlCommand("CREATE DATABASE [" & gloV6DBName.Replace("]", "]]") & "]", cnSQL)
            Try
                cmd.ExecuteNonQuery()
            Catch ex As SqlException
                MsgBox(ex.Message)
                Return False
            End Try
        End Using
        cnSQL.ChangeDatabase(gloV6DBName)

        lstPreload = frmUpgradeDatabaseVersion.PreloadTables()
        For Each sTable As String In frmUpgradeDatabaseVersion.DataDefinitionTables()
            lblInfo.Text = "Creating the table " & sTable & "..."
            lblInfo.Refresh()
            frmUpgradeDatabaseVersion.CreateTable(sTable)
            If lstPreload.Contains(sTable.ToUpper) Then frmUpgradeDatabaseVersion.FillTable(sTable)
        Next
        frmUpgradeDatabaseVersion.UpdateDatabaseVersion(gloConDBVersionThisExeUses)
        lblInfo.Text = "The database " & gloV6DBName & " has been created."
        Return True
    End Function

    ''' <summary>
    ''' Stores the serial number and activation key as the licence of the chosen product (one row a
    ''' product), and the registered name with every licence.
    ''' </summary>
    Private Function SaveLicence() As Boolean
        Dim sTable As String = "[" & gloV6DBName.Replace("]", "]]") & "].DBO.LICENSING"

        Try
            Using cmd As New SqlCommand("UPDATE " & sTable & " SET SERIAL=@SERIAL, ACTIVATION_KEY=@ACTIVATION_KEY WHERE PRODUCT=@PRODUCT", cnSQL)
                cmd.Parameters.AddWithValue("@SERIAL", txtSerial.Text.Trim)
                cmd.Parameters.AddWithValue("@ACTIVATION_KEY", txtActivationKey.Text.Trim)
                cmd.Parameters.AddWithValue("@PRODUCT", cboProduct.Text)
                If cmd.ExecuteNonQuery() = 0 Then
                    cmd.CommandText = "INSERT INTO " & sTable & " (PRODUCT, SERIAL, ACTIVATION_KEY) VALUES (@PRODUCT, @SERIAL, @ACTIVATION_KEY)"
                    cmd.ExecuteNonQuery()
                End If
            End Using
            Using cmd As New SqlCommand("UPDATE " & sTable & " SET REGISTERED_NAME=@REGISTERED_NAME", cnSQL)
                cmd.Parameters.AddWithValue("@REGISTERED_NAME", txtRegisteredName.Text.Trim)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As SqlException
            MsgBox(ex.Message)
            Return False
        End Try
        gloRegisteredName = txtRegisteredName.Text.Trim
        Return True
    End Function

End Class
