Public Class frmCheckedListBox

    ''' <summary>
    ''' The list depends on which frmBackup text box gloListboxTextbox names. The words are the ones
    ''' frmBackup's AddScheduledTask looks for in that text, so they must stay spelled this way.
    ''' </summary>
    Private Sub frmCheckedListBox_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub

        Dim astrItems() As String
        Dim i As Integer

        lstItems.Items.Clear()
        If gloListboxTextbox Is Nothing Then Exit Sub

        Select Case gloListboxTextbox.Name
            Case "txtMonthlyMonths"
                Me.Text = "Months"
                astrItems = New String() {"All Months", "January", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December"}
            Case "txtMonthlyDays"
                Me.Text = "Days of the Month"
                ReDim astrItems(30)
                For i = 1 To 31
                    Select Case i
                        Case 1, 21, 31
                            astrItems(i - 1) = i & "st"
                        Case 2, 22
                            astrItems(i - 1) = i & "nd"
                        Case 3, 23
                            astrItems(i - 1) = i & "rd"
                        Case Else
                            astrItems(i - 1) = i & "th"
                    End Select
                Next i
            Case "txtMonthlyWeeks"
                Me.Text = "Weeks of the Month"
                astrItems = New String() {"All Weeks", "First", "Second", "Third", "Fourth"}
            Case "txtMonthlyWeekdays"
                Me.Text = "Days of the Week"
                astrItems = New String() {"All Days", "Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"}
            Case Else
                Exit Sub
        End Select

        ' Entries already in the text box start checked.
        Dim lstCurrent As New List(Of String)
        For Each strPart As String In gloListboxTextbox.Text.Split(","c)
            lstCurrent.Add(strPart.Trim)
        Next

        For i = 0 To UBound(astrItems)
            lstItems.Items.Add(astrItems(i), lstCurrent.Contains(astrItems(i)))
        Next i
    End Sub

    ''' <summary>
    ''' The picks are joined with ", ": AddScheduledTask needs a space before each day of the month
    ''' ("1st, 15th, 31st") so that " 1st" cannot match inside "21st".
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim strResult As String = ""
        Dim i As Integer

        For i = 0 To lstItems.Items.Count - 1
            If lstItems.GetItemChecked(i) Then
                If strResult <> "" Then strResult &= ", "
                strResult &= lstItems.Items(i).ToString
            End If
        Next i

        If Not gloListboxTextbox Is Nothing Then gloListboxTextbox.Text = strResult
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
