' Builds the checked list of secondary claims to print from the grid, pairing each "=" row with
' the name parsed from the nearest "B" row above it, and unchecks secondary EOB printing if none
' qualify.
Partial Public Class frmERAAutopostWizard
	Inherits System.Windows.Forms.Form

	Private Sub AddSecondaryPrintTolistView()
		lsvSecondarysNeedingPrinting.Items.Clear() 'clear and repull - should only contain items if checkbox checked
		Dim i As Long
		Dim lvi As ListViewItem
		Dim strName = ""
		With flxGrid
			For i = 1 To .Rows - 1
				If .TextMatrix(i, 0) = "B" And .TextMatrix(i, 27) <> "N" Then
					strName = .TextMatrix(i, 6)
					' InStr is 1-based and Substring 0-based, so adding 5 lands just past the
					' six-character label; a match at 1 gives index 6.
					strName = strName.Substring(InStr(strName, "Name: ") + 5)
					If InStr(strName, "Billing: ") > 0 Then
						strName = strName.Substring(0, InStr(strName, "Billing: ") - 1)
					Else
						strName = strName.Substring(0, InStr(strName, "STATUS: ") - 1)
					End If
				End If
				' Takes strName from the last "B" row above.
				If .TextMatrix(i, 0) = "=" And .TextMatrix(i, 27) <> "N" Then
					lvi = New ListViewItem
					lvi.Text = strName
					lvi.SubItems.Add(.TextMatrix(i, 5))
					lvi.SubItems.Add(.TextMatrix(i, 1))
					lvi.SubItems.Add(.TextMatrix(i, 22))
					lvi.SubItems.Add(.TextMatrix(i, 16))
					lvi.SubItems.Add(.TextMatrix(i, 32))
					lvi.Checked = True
					lsvSecondarysNeedingPrinting.Items.Add(lvi)
				End If
			Next i
		End With
		If lsvSecondarysNeedingPrinting.Items.Count = 0 Then
			ckPrintSecondaryEOBs.Checked = False
		End If
	End Sub

End Class
