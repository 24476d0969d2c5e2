' Reads claim interchange text and builds the tables that hold its parsed and logged data.
' GetANSIFileType classifies a whole file by the implementation code it contains, and
' GetFieldValue pulls one element or sub-element out of a single segment. The delimiters
' GetFieldValue uses are the module-wide fields gloElement, gloSubElement and gloSegment, so any
' value set before a call takes precedence over the defaults. The HISTORY and ERRORS tables copy
' their columns from the database over cnSQL, while RAWDATA is defined column by column in code.
' SQL errors are shown in a message box instead of being raised.
Imports System.Data.SqlClient
Imports System.Reflection
Imports V6.modGeneral
Imports System.Linq
Imports Rebex
Imports Rebex.Net
Imports Rebex.Mail
Imports Rebex.Mime.Headers
Imports Rebex.IO.Compression
Imports TXTextControl
Imports Newtonsoft.Json

Partial Module modClaims

    ''' <summary>
    ''' Separators shared by every GetFieldValue call; while Nothing, GetFieldValue assigns "*", ":"
    ''' and "~" on its first use.
    ''' </summary>
    Public gloElement As String
    Public gloSubElement As String
    Public gloSegment As String

    Public Function GetANSIFileType(ByVal sfileData As String) As String

        ' Checks run in this order and the first code found wins, so text holding none of them,
        ' including an empty string, is reported as "4010P".
        If sfileData.Contains("004010X096") Then
            Return "4010I"
        ElseIf sfileData.Contains("005010X222") Then
            Return "5010P"
        ElseIf sfileData.Contains("005010X223") Then
            Return "5010I"
        Else
            Return "4010P"
        End If

    End Function

    Private Function CreateEmptyHistoryTable() As DataTable

        Dim dt As New DataTable("HISTORY")

        ' Loading the reader gives the table the columns of HISTORY; rows come along only if some
        ' row has UID -1.
        Using command As New SqlClient.SqlCommand("Select * from HISTORY WHERE UID=-1", cnSQL)

            Try
                Using dr As SqlClient.SqlDataReader = command.ExecuteReader()
                    dt.Load(dr)
                    dr.Close()
                End Using
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
            End Try
        End Using

        ' Drops the first column returned by the query; if the query failed, the table has no
        ' columns and this call raises an exception.
        dt.Columns.RemoveAt(0)
        Return dt
    End Function

    Private Function CreateEmptyErrorTable() As DataTable
        Dim dt As New DataTable("ERRORS")
        ' Same pattern as CreateEmptyHistoryTable, applied to the ERRORS table.
        Using command As New SqlClient.SqlCommand("Select * from ERRORS WHERE UID=-1", cnSQL)
            Try
                Using dr As SqlClient.SqlDataReader = command.ExecuteReader()
                    dt.Load(dr)
                    dr.Close()
                End Using
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
            End Try
        End Using
        ' Drops the first column of the ERRORS schema, with the same exception if the query
        ' failed.
        dt.Columns.RemoveAt(0)
        Return dt
    End Function

    ''' <summary>
    ''' Builds the RAWDATA layout: hierarchical level numbers stored as Single, a loop name, the
    ''' segment index, the raw segment text and an exclusion flag.
    ''' </summary>
    Private Function CreateEmptyClaimDataTable() As DataTable
        Dim DT As DataTable = New DataTable("RAWDATA")
        Dim Colm As DataColumn

        'carrier
        Colm = New DataColumn()
        With Colm
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Carrier"
            ' With MaxLength 2, a carrier value longer than two characters is rejected when the
            ' row is set.
            .MaxLength = 2
        End With
        DT.Columns.Add(Colm)

        'receiver hierarchical level
        Colm = New DataColumn()
        With Colm
            .DataType = System.Type.GetType("System.Single")
            .ColumnName = "RCVHL"
        End With
        DT.Columns.Add(Colm)

        'provider hierarchical level
        Colm = New DataColumn()
        With Colm
            .DataType = System.Type.GetType("System.Single")
            .ColumnName = "PRVHL"
        End With
        DT.Columns.Add(Colm)

        'subscriber hierarchical level
        Colm = New DataColumn()
        With Colm
            .DataType = System.Type.GetType("System.Single")
            .ColumnName = "SBRHL"
        End With
        DT.Columns.Add(Colm)

        'patient hierarchical level
        Colm = New DataColumn()
        With Colm
            .DataType = System.Type.GetType("System.Single")
            .ColumnName = "PATHL"
        End With
        DT.Columns.Add(Colm)

        'claim hierarchical level
        Colm = New DataColumn()
        With Colm
            .DataType = System.Type.GetType("System.Single")
            .ColumnName = "CLAIM"
        End With
        DT.Columns.Add(Colm)

        'detail hierarchical level
        Colm = New DataColumn()
        With Colm
            .DataType = System.Type.GetType("System.Single")
            .ColumnName = "DETAIL"
        End With
        DT.Columns.Add(Colm)

        'loop
        Colm = New DataColumn()
        With Colm
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "LOOP"
            .MaxLength = 15
        End With
        DT.Columns.Add(Colm)

        'segment index
        Colm = New DataColumn()
        With Colm
            .DataType = System.Type.GetType("System.Single")
            .ColumnName = "SEGINDEX"
        End With
        DT.Columns.Add(Colm)

        'raw data
        Colm = New DataColumn()
        With Colm
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "RAWDATA"
        End With
        DT.Columns.Add(Colm)

        'excluded?
        Colm = New DataColumn()
        With Colm
            .DataType = System.Type.GetType("System.Boolean")
            .ColumnName = "EXCLUDED"
        End With
        DT.Columns.Add(Colm)

        Return DT
    End Function

    ''' <summary>
    ''' iEl is a zero-based element index (0 is the segment ID) and iSubEl is one-based, with 0
    ''' meaning the first component; for "NM1*85*2*SMITH:JR~", iEl 3 with iSubEl 0 gives "SMITH" and
    ''' iEl 3 with iSubEl 2 gives "JR".
    ''' </summary>
    Public Function GetFieldValue(ByVal iEl As Integer, iSubEl As Integer, strSegmentData As String) As String

        If gloElement Is Nothing Then gloElement = "*"
        If gloSubElement Is Nothing Then gloSubElement = ":"
        If gloSegment Is Nothing Then gloSegment = "~"
        Dim sArray() As String = Split(strSegmentData, gloElement)
        ' An element index past the end returns an empty string instead of raising an exception.
        If iEl > UBound(sArray) Then
            Return ""
        End If

        Dim sSubArray() As String
        Dim sField As String
        If iSubEl = 0 Then
            sField = sArray(iEl).ToString
            If sField.Contains(gloSubElement) Then
                sSubArray = Split(sField, gloSubElement)
                sField = sSubArray(0)
            End If
        Else
            sField = sArray(iEl).ToString
            sSubArray = Split(sField, gloSubElement)
            ' A segment with fewer components than iSubEl returns an empty string.
            If UBound(sSubArray) < iSubEl - 1 Then
                Return ""
            End If

            sField = sSubArray(iSubEl - 1)
        End If


        'check for tilde
        If sField.Contains(gloSegment) Then
            ' The segment terminator stays attached to the last element when the caller passes it
            ' in, so it is removed here.
            sField = sField.Replace(gloSegment, "")
        End If

        Return sField

    End Function

    ''' <summary>
    ''' Returns the CONTRACTOR of the first matching Carrier_Settings row, or an empty string when
    ''' nothing matches or the query fails.
    ''' </summary>
    Public Function GetCarrierNameFromAbbr(ByVal strAbbr As String)
        Dim Contractor As String = ""

        Using cmCarrier As New SqlClient.SqlCommand("Select CONTRACTOR from Carrier_Settings Where CAR_ABBR=@CARABBR", cnSQL)

            cmCarrier.Parameters.AddWithValue("@CARABBR", strAbbr)

            Try
                Using Mydata = cmCarrier.ExecuteReader()
                    If Mydata.HasRows Then
                        Mydata.Read()
                        Contractor = Mydata.Item("CONTRACTOR").ToString
                    End If
                    Mydata.Close()
                End Using
            Catch ex As SqlClient.SqlException
                MsgBox(ex.Message)
            End Try
        End Using
        Return Contractor

    End Function

End Module
