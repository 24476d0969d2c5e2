Imports System.Data.SqlClient

Module modLytecConnection

    ''' <summary>
    ''' Shows each database name on the server in its own message box.
    ''' </summary>
    Public Sub ConnectToLytec()
        If Dir(WinPath(My.Application.Info.DirectoryPath & "\lytecdb.dat"), FileAttribute.Normal) = "" Then

        End If

        ' The connection names no database, and sp_databases lists all databases on the server.
        Using cnnDatabases As SqlConnection = New SqlConnection( _
            "server=192.168.0.1;uid=sa;pwd=<password>")

            cnnDatabases.Open()

            ' Set up the SqlCommand object
            Dim cmdDatabases As New SqlCommand
            cmdDatabases.Connection = cnnDatabases
            cmdDatabases.CommandType = CommandType.StoredProcedure
            cmdDatabases.CommandText = "sp_databases"

            ' Create an instance of a DataReader.
            Using drDatabases As SqlDataReader = cmdDatabases.ExecuteReader

                ' Retrieve all the data from the Databases stored procedure.
                Do While drDatabases.Read
                    MessageBox.Show(drDatabases.GetString(0))
                Loop
            End Using
        End Using
    End Sub

End Module
