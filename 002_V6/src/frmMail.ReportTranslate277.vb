' Turns the text of an X12 277 claim status file into rows of a report dataset and then opens a
' report viewer on them. ReportTranslate277 reads the delimiters from the fixed-width ISA header,
' loads a code table from the 277CODES database table, and builds an empty dataset from
' 277Schema.xsd. It then walks the segments once, in file order. Header, batch, provider and claim
' values sit in local variables that later segments overwrite, and each claim- or service-level
' STC segment writes one flattened row that carries all of them. The result lives in the form's
' dsReport field, and the report path and output mode go into shared fields just before
' frmRptViewer is shown.
Imports System.IO
Imports System.Data.SqlClient


Partial Public Class frmMail
	Inherits System.Windows.Forms.Form


#Region "Reports"
	''' <summary>
	''' Takes the whole file as one value. Because the parameter is Object, the Substring and
	''' Replace calls below are late bound and expect a String at run time. Nothing is returned: the
	''' output is dsReport plus the viewer dialog. A missing schema file or a failed code query
	''' shows a message and leaves the method before dsReport is replaced.
	''' </summary>
	Private Sub ReportTranslate277(ByVal str277FileContents As Object)
		' Date variables that no segment assigns keep Date's default value, and that default is
		' what the report row receives when the file lacks the matching segment.
		Dim dtServiceDate As Date
		Dim dtNDCDate As Date
		Dim dtEmpty As Date
		Dim dtMaxDate As Date
		Dim dtDOS As Date
		Dim elements() As String
		Dim components() As String
		Dim subComponents() As String
		Dim dv277 As DataView
		Dim f As FileInfo
		Dim fs As FileStream
		Dim drNew As DataRow
		' Current hierarchy level of the walk: B before any provider, P after NM1*85, C after a
		' patient NM1 or a non-batch TRN*2, and S after SVC. It decides which set of variables the
		' QTY, AMT and STC segments fill.
		Dim r277level As String
		Dim strTrn As String
		Dim f277codes As DataTable
		' Element separator, component separator and segment terminator, read from fixed positions
		' of the ISA header once line breaks have been handled.
		Dim s As String = ""
		Dim slev As String = ""
		Dim InterChange As String = ""
		' Claim ID of the previous row written, so that several rows for one claim show the ID
		' only on the first.
		Dim strLastClaimID As String = ""
		Dim lRecordIdentifier As Long = 0
		Dim sPayer As String = ""
		Dim sSubmitterName As String = ""
		Dim strSenderid As String = ""
		Dim strBatchCategory As String = ""
		Dim strBatchStatus As String = ""
		Dim strBatchCategoryDesc As String = ""
		Dim strBatchStatusDesc As String = ""
		Dim strBatchEntity As String = ""
		Dim strBatchCategory2 As String = ""
		Dim strBatchStatus2 As String = ""
		Dim strBatchCategoryDesc2 As String = ""
		Dim strBatchStatusDesc2 As String = ""
		Dim strBatchEntity2 As String = ""
		Dim strAcceptedorRejected As String = ""
		Dim dAmtCharge As Double = 0
		Dim iBatchAcceptedQty As Integer = 0
		Dim iBatchRejectedQty As Integer = 0
		Dim dBatchAcceptedAmt As Double = 0
		Dim dBatchRejectedAmt As Double = 0
		Dim strPayerid As String = ""
		Dim strProviderName As String = ""
		Dim strProvCategory As String = ""
		Dim strProvStatus As String = ""
		Dim strProvCategoryDesc As String = ""
		Dim strProvStatusDesc As String = ""
		Dim strProvEntity As String = ""
		Dim strProvCategory2 As String = ""
		Dim strProvStatus2 As String = ""
		Dim strProvCategoryDesc2 As String = ""
		Dim strProvStatusDesc2 As String = ""
		Dim strProvEntity2 As String = ""
		Dim strProvCategory3 As String = ""
		Dim strProvStatus3 As String = ""
		Dim strProvCategoryDesc3 As String = ""
		Dim strProvStatusDesc3 As String = ""
		Dim strProvEntity3 As String = ""
		Dim strProvAcceptedorRejected As String = ""
		Dim iAcceptedcount As Integer = 0
		Dim iRejectedcount As Integer = 0
		Dim dProvAmt As Double = 0
		Dim dAcceptedAmt As Double = 0
		Dim dRejectedAmt As Double = 0
		Dim strPatientName As String = ""
		Dim strClaimID As String = ""
		Dim strClaimCategory As String = ""
		Dim strClaimStatus As String = ""
		Dim strClaimCategoryDesc As String = ""
		Dim strClaimStatusDesc As String = ""
		Dim strClaimEntity As String = ""
		Dim strClaimCategory2 As String = ""
		Dim strClaimStatus2 As String = ""
		Dim strClaimCategoryDesc2 As String = ""
		Dim strClaimStatusDesc2 As String = ""
		Dim strClaimEntity2 As String = ""
		Dim strClaimCategory3 As String = ""
		Dim strClaimStatus3 As String = ""
		Dim strClaimCategoryDesc3 As String = ""
		Dim strClaimStatusDesc3 As String = ""
		Dim strClaimEntity3 As String = ""
		Dim strUDF1 As String = ""
		Dim strClaimNumber As String = ""
		Dim strClaimAcceptedorRejected As String = ""
		Dim dClaimAmt As Double = 0
		Dim strProcedureCode As String = ""
		Dim dCharge As Double = 0
		' Set by a claim- or service-level STC to ask for a report row at the bottom of the same
		' loop pass, and cleared once that row is added.
		Dim bfirst As Boolean = False

		' The schema check comes before the database query, so a missing file costs no query and
		' leaves dsReport untouched.
		If Not File.Exists(EndingSlash(My.Application.Info.DirectoryPath) & "277Schema.xsd") Then
			MsgBox("A Required file, 277Schema.xsd, is missing in your application folder. Please contact a technician to repair this")
			Exit Sub
		End If

		' In a well-formed ISA header the element separator at index 3 appears again at index 103,
		' just before the component separator at 104 and the terminator at 105. When that holds
		' and index 105 is a line break, line breaks are the real terminator and become "~". For
		' example, an ISA ending in CR LF has every CR LF pair turned into "~".
		If str277FileContents.Substring(3, 1) = str277FileContents.Substring(103, 1) Then
			If str277FileContents.Substring(105, 1) = vbCr And str277FileContents.Substring(106, 1) = vbLf Then
				str277FileContents = str277FileContents.Replace(vbCrLf, "~")
			ElseIf str277FileContents.Substring(105, 1) = vbCr Then
				str277FileContents = str277FileContents.Replace(vbCr, "~")
			ElseIf str277FileContents.Substring(105, 1) = vbLf Then
				str277FileContents = str277FileContents.Replace(vbLf, "~")
			End If
		End If

		' Any line breaks that are still present are only formatting after a real terminator, so
		' they are removed to keep them out of element values.
		str277FileContents = Replace(str277FileContents, vbCrLf, "")
		str277FileContents = Replace(str277FileContents, vbLf, "")
		str277FileContents = Replace(str277FileContents, vbCr, "")
		' Mid is 1-based, so positions 104, 105 and 106 are the same characters as Substring
		' indexes 103, 104 and 105 above. After the replacement, the terminator read here is "~"
		' for files that used line breaks.
		s = Mid(str277FileContents, 104, 1)
		slev = Mid(str277FileContents, 105, 1)
		InterChange = Mid(str277FileContents, 106, 1)

		' cnSQL is not opened here, so it must already be open. Otherwise ExecuteReader throws,
		' the catch below shows the message, and the method ends.
		Using cmd277 As New SqlCommand("SELECT * FROM " & gloV6DBName & ".DBO.[277CODES]", cnSQL)
			Try
				Using rd277 As SqlDataReader = cmd277.ExecuteReader()
					f277codes = New DataTable("277CODES")
					f277codes.Load(rd277)
					dv277 = New DataView
					' Each code lookup below re-sets RowFilter on this one view, so the view only
					' reflects the most recent lookup.
					dv277.Table = f277codes
				End Using
			Catch ex As Exception
				MsgBox(ex.Message)
				Exit Sub
			End Try
		End Using

		Dim dtheader1 As New DataTable
		Dim dtheader As New DataTable
		dsReport = New DataSet

		' Reading only the schema gives empty tables. Table 0 receives the report rows and table 1
		' is handed to Get277Definition. The numeric column indexes used further down follow the
		' column order of table 0 in the xsd, so reordering that file shifts where every value
		' lands.
		f = New FileInfo(EndingSlash(My.Application.Info.DirectoryPath) & "277Schema.xsd")
		fs = f.Open(FileMode.Open, FileAccess.Read)
		dsReport.ReadXmlSchema(fs)
		fs.Close()
		dtheader = dsReport.Tables(0)
		dtheader1 = dsReport.Tables(1)

		' Batch totals start at zero at the batch level. QTY and AMT segments met before the first
		' NM1*85 fill them.
		r277level = "B"
		dBatchAcceptedAmt = 0
		dBatchRejectedAmt = 0
		iBatchAcceptedQty = 0
		iBatchRejectedQty = 0
		strBatchCategory2 = ""
		strBatchStatus2 = ""
		strBatchCategoryDesc2 = ""
		strBatchStatusDesc2 = ""
		strBatchEntity2 = ""
		' Splitting on the terminator usually leaves an empty last element after the final
		' terminator, and that element matches no branch.
		elements = Split(str277FileContents, InterChange)
		For i1 As Long = 0 To UBound(elements)
			If (elements(i1).StartsWith("ST" & s)) Then
				' A numeric third element of ST becomes the record identifier. A batch-level TRN*2
				' later in the file overwrites it.
				components = elements(i1).Split(s)
				If UBound(components) > 1 Then
					If IsNumeric(components(2)) Then
						lRecordIdentifier = components(2)
					End If
				End If

			ElseIf (elements(i1).StartsWith("BHT" & s)) Then
				components = elements(i1).Split(s)
				If UBound(components) > 3 Then
					If (components(4).ToString.Length = 8 AndAlso IsNumeric(components(4))) Then
						' An eight-digit YYYYMMDD value is rearranged to MM/DD/YYYY, and the
						' implicit conversion to Date parses that text with the current culture's
						' rules. This date goes to report column 1.
						dtDOS = components(4).Substring(4, 2) & "/" & components(4).Substring(6) & "/" & components(4).Substring(0, 4)
					End If
				End If


			ElseIf (elements(i1).StartsWith("NM1" & s & "PR") Or elements(i1).StartsWith("NM1" & s & "AY")) Then
				' The payer name is element 3, followed by ", " and element 4 when element 4 is
				' not empty, giving for example "LAST, FIRST".
				components = elements(i1).Split(s)
				sPayer = ""
				If UBound(components) > 2 Then
					sPayer = components(3)
				End If
				If UBound(components) > 3 Then
					If components(4).Length > 0 Then
						sPayer = sPayer & ", " & components(4)
					End If
				End If
			ElseIf (elements(i1).StartsWith("TRN" & s & "1")) Then
				components = elements(i1).Split(s)
				If UBound(components) > 1 Then
					' The first TRN*1 in the file sets the payer ID written to column 3. Every
					' later TRN*1 only updates strSenderid.
					If (strPayerid = "") Then
						strPayerid = components(2)
					Else
						strSenderid = components(2)
					End If
				End If


			ElseIf (elements(i1).StartsWith("DTP" & s & "050")) Then
				' The DTP*050 date fills dtMaxDate (column 4) and the DTP*009 date fills dtNDCDate
				' (column 5). Both keep their last value for the rest of the file, and both are
				' rebuilt as month/day/year the same way as the BHT date.
				components = elements(i1).Split(s)
				If UBound(components) > 2 Then
					If (components(3).ToString.Length = 8 AndAlso IsNumeric(components(3))) Then
						dtMaxDate = components(3).Substring(4, 2) & "/" & components(3).Substring(6) & "/" & components(3).Substring(0, 4)
					End If
				End If

			ElseIf (elements(i1).StartsWith("DTP" & s & "009")) Then
				components = elements(i1).Split(s)
				If UBound(components) > 2 Then
					If (components(3).ToString.Length = 8 AndAlso IsNumeric(components(3))) Then
						dtNDCDate = components(3).Substring(4, 2) & "/" & components(3).Substring(6) & "/" & components(3).Substring(0, 4)
					End If
				End If

			ElseIf (elements(i1).StartsWith("NM1" & s & "41")) Then
				' The submitter name is built like the payer name and goes to column 6 of every
				' row.
				components = elements(i1).Split(s)
				sSubmitterName = ""
				If UBound(components) > 2 Then
					sSubmitterName = components(3).ToString
				End If
				If UBound(components) > 3 Then
					If components(4).ToString.Length > 0 Then
						sSubmitterName = sSubmitterName & ", " & components(4).ToString
					End If
				End If
			ElseIf (elements(i1).StartsWith("QTY" & s & "90")) Then
				components = elements(i1).Split(s)
				If UBound(components) > 1 Then
					' At batch level QTY*90, QTY*AA, AMT*YU and AMT*YY fill the batch totals. At
					' any later level the same segments fill the current provider's counters
					' instead.
					If (r277level = "B") Then
						iBatchAcceptedQty = CInt(components(2))
					Else
						iAcceptedcount = components(2)
					End If
				End If

			ElseIf (elements(i1).StartsWith("QTY" & s & "AA")) Then
				components = elements(i1).Split(s)
				If UBound(components) > 1 Then
					If (r277level = "B") Then
						iBatchRejectedQty = components(2)
					Else
						iRejectedcount = components(2)
					End If
				End If

			ElseIf (elements(i1).StartsWith("AMT" & s & "YU")) Then
				components = elements(i1).Split(s)
				If UBound(components) > 1 Then
					If (r277level = "B") Then
						dBatchAcceptedAmt = components(2)
					Else
						dAcceptedAmt = components(2)
					End If
				End If
			ElseIf (elements(i1).StartsWith("AMT" & s & "YY")) Then
				components = elements(i1).Split(s)
				If UBound(components) > 1 Then
					If (r277level = "B") Then
						dBatchRejectedAmt = components(2)
					Else
						dRejectedAmt = components(2)
					End If
				End If
			ElseIf (elements(i1).StartsWith("STC" & s)) Then
				components = elements(i1).Split(s)
				' Element 1 of STC is a composite split on the component separator into category,
				' status and an optional entity code. For example, "CAT:STAT:PR" gives category
				' "CAT", status "STAT" and entity "PR".
				subComponents = components(1).Split(slev)
				' The level reached so far decides whether this status describes the batch, the
				' current provider, or the current claim or service line.
				Select Case r277level
					Case "B"
						' All batch status fields are cleared first, so that a shorter STC leaves
						' nothing from an earlier batch STC.
						strBatchCategory = ""
						strBatchCategoryDesc = ""
						strBatchStatus = ""
						strBatchStatusDesc = ""
						strBatchEntity = ""
						strBatchCategory2 = ""
						strBatchCategoryDesc2 = ""
						strBatchStatus2 = ""
						strBatchStatusDesc2 = ""
						strBatchEntity2 = ""
						strBatchCategory = subComponents(0).ToString.Trim
						' Lookup pattern used for every code: filter the view on CODE_TYPE and
						' CODE. A match is passed to Get277Definition, and no match yields a
						' readable "Unknown ... Code:" text that still shows the raw code.
						dv277.RowFilter = "CODE_TYPE='CATEGORY' AND CODE='" & strBatchCategory & "'"
						If dv277.Count > 0 Then
							strBatchCategoryDesc = Get277Definition(dv277, dtheader1)
						Else
							strBatchCategoryDesc = "Unknown Group Code:" & strBatchCategory
						End If

						If UBound(subComponents) > 0 Then
							strBatchStatus = subComponents(1).ToString.Trim
							dv277.RowFilter = "CODE_TYPE='STATUS' AND CODE='" & strBatchStatus & "'"
							If dv277.Count > 0 Then
								strBatchStatusDesc = Get277Definition(dv277, dtheader1)
							Else
								strBatchStatusDesc = "Unknown Status Code:" & strBatchStatus
							End If
						End If

						' A few entity codes map to fixed names. Any other code is looked up as an
						' ENTITY row and its MEANING column is used, with fallback text when
						' nothing matches.
						If UBound(subComponents) > 1 AndAlso subComponents(2).ToString.Length > 0 Then
							Select Case subComponents(2).ToString
								Case "36"
									strBatchEntity = "Employer"
								Case "40"
									strBatchEntity = "Receiver"
								Case "41"
									strBatchEntity = "Submitter"
								Case "AY"
									strBatchEntity = "Clearinghouse"
								Case "PR"
									strBatchEntity = "Payer"
								Case Else
									dv277.RowFilter = "CODE_TYPE='ENTITY' AND CODE='" & subComponents(2).ToString & "'"
									If dv277.Count > 0 Then
										strBatchEntity = dv277(0)("MEANING").ToString
									Else
										strBatchEntity = "Unknown Entity"
									End If
							End Select
						End If
						' The entity name is merged into the status text. When the description
						' contains "Entity", that word is replaced by the name. Otherwise the name
						' is put in front, as in "Payer: " followed by the description.
						If strBatchEntity <> "" Then
							If strBatchStatusDesc.ToUpper.Contains("ENTITY") Then
								strBatchStatusDesc = strBatchStatusDesc.Replace("Entity", strBatchEntity)
							Else
								strBatchStatusDesc = strBatchEntity & ": " & strBatchStatusDesc
							End If
						End If
						' Element 3 "U" marks the batch as Rejected and "WQ" as Accepted. Any
						' other value clears it. An STC with fewer than four elements keeps the
						' value from the previous batch STC, because this field is not cleared
						' above.
						If UBound(components) > 2 Then
							If components(3).ToString = "U" Then
								strAcceptedorRejected = "Rejected"
							ElseIf components(3).ToString = "WQ" Then
								strAcceptedorRejected = "Accepted"
							Else
								strAcceptedorRejected = ""
							End If
						End If

						If UBound(components) > 3 Then
							' Element 4 is the charge amount, converted implicitly to Double, and
							' it is written to column 7 of every following row.
							dAmtCharge = components(4)
						End If
						' Element 10 holds a second status composite, decoded the same way into
						' the "2" variables. The batch level reads only this one extra composite.
						If UBound(components) > 9 Then
							subComponents = components(10).Split(slev)
							strBatchCategory2 = subComponents(0).ToString.Trim
							dv277.RowFilter = "CODE_TYPE='CATEGORY' AND CODE='" & strBatchCategory2 & "'"
							If dv277.Count > 0 Then
								strBatchCategoryDesc2 = Get277Definition(dv277, dtheader1)
							Else
								strBatchCategoryDesc2 = "Unknown Group Code:" & strBatchCategory2
							End If

							If UBound(subComponents) > 0 Then
								strBatchStatus2 = subComponents(1).ToString.Trim
								dv277.RowFilter = "CODE_TYPE='STATUS' AND CODE='" & strBatchStatus2 & "'"
								If dv277.Count > 0 Then
									strBatchStatusDesc2 = Get277Definition(dv277, dtheader1)
								Else
									strBatchStatusDesc2 = "Unknown Status Code:" & strBatchStatus2
								End If

							End If

							If UBound(subComponents) > 1 AndAlso subComponents(2).ToString.Length > 0 Then
								Select Case subComponents(2).ToString
									Case "36"
										strBatchEntity2 = "Employer"
									Case "40"
										strBatchEntity2 = "Receiver"
									Case "41"
										strBatchEntity2 = "Submitter"
									Case "AY"
										strBatchEntity2 = "Clearinghouse"
									Case "PR"
										strBatchEntity2 = "Payer"
									Case Else
										dv277.RowFilter = "CODE_TYPE='ENTITY' AND CODE='" & subComponents(2).ToString & "'"
										If dv277.Count > 0 Then
											strBatchEntity2 = dv277(0)("MEANING").ToString
										Else
											strBatchEntity2 = "Unknown Entity Code:" & subComponents(2).ToString
										End If
								End Select
							End If
							If strBatchEntity2 <> "" Then
								If strBatchStatusDesc2.ToUpper.Contains("ENTITY") Then
									strBatchStatusDesc2 = strBatchStatusDesc2.Replace("Entity", strBatchEntity2)
								Else
									strBatchStatusDesc2 = strBatchEntity2 & ": " & strBatchStatusDesc2
								End If
							End If

						End If

					' Provider-level STC decodes up to three status composites (elements 1, 10 and
					' 11) into the provider variables. Every claim row that follows under this
					' provider repeats them.
					Case "P"
						strProvCategory = ""
						strProvCategoryDesc = ""
						strProvStatus = ""
						strProvStatusDesc = ""
						strProvEntity = ""
						strProvCategory2 = ""
						strProvCategoryDesc2 = ""
						strProvStatus2 = ""
						strProvStatusDesc2 = ""
						strProvEntity2 = ""
						strProvCategory3 = ""
						strProvCategoryDesc3 = ""
						strProvStatus3 = ""
						strProvStatusDesc3 = ""
						strProvEntity3 = ""
						strProvCategory = subComponents(0).ToString.Trim
						dv277.RowFilter = "CODE_TYPE='CATEGORY' AND CODE='" & strProvCategory & "'"
						If dv277.Count > 0 Then
							strProvCategoryDesc = Get277Definition(dv277, dtheader1)
						Else
							strProvCategoryDesc = "Unknown Group Code:" & strProvCategory
						End If


						If UBound(subComponents) > 0 Then
							strProvStatus = subComponents(1).ToString.Trim
							dv277.RowFilter = "CODE_TYPE='STATUS' AND CODE='" & strProvStatus & "'"
							If dv277.Count > 0 Then
								strProvStatusDesc = Get277Definition(dv277, dtheader1)
							Else
								strProvStatusDesc = "Unknown Status Code:" & strProvStatus
							End If

						End If

						If UBound(subComponents) > 1 AndAlso subComponents(2).ToString.Length > 0 Then
							Select Case subComponents(2).ToString
								Case "36"
									strProvEntity = "Employer"
								Case "40"
									strProvEntity = "Receiver"
								Case "41"
									strProvEntity = "Submitter"
								Case "AY"
									strProvEntity = "Clearinghouse"
								Case "PR"
									strProvEntity = "Payer"
								Case Else
									dv277.RowFilter = "CODE_TYPE='ENTITY' AND CODE='" & subComponents(2).ToString & "'"
									If dv277.Count > 0 Then
										strProvEntity = dv277(0)("MEANING").ToString
									Else
										strProvEntity = "Unknown Entity Code:" & subComponents(2).ToString
									End If
							End Select
						End If
						If strProvEntity <> "" Then
							If strProvStatusDesc.ToUpper.Contains("ENTITY") Then
								strProvStatusDesc = strProvStatusDesc.Replace("Entity", strProvEntity)
							Else
								strProvStatusDesc = strProvEntity & ": " & strProvStatusDesc
							End If
						End If

						If UBound(components) > 2 Then
							If components(3).ToString = "U" Then
								strProvAcceptedorRejected = "Rejected"
							ElseIf components(3).ToString = "WQ" Then
								strProvAcceptedorRejected = "Accepted"
							Else
								strProvAcceptedorRejected = ""
							End If
						End If

						' Element 4 becomes the provider amount for column 43.
						If UBound(components) > 3 Then
							dProvAmt = components(4)
						End If

						If UBound(components) > 9 Then
							subComponents = components(10).Split(slev)
							strProvCategory2 = subComponents(0).ToString.Trim
							dv277.RowFilter = "CODE_TYPE='CATEGORY' AND CODE='" & strProvCategory2 & "'"
							If dv277.Count > 0 Then
								strProvCategoryDesc2 = Get277Definition(dv277, dtheader1)
							Else
								strProvCategoryDesc2 = "Unknown Group Code:" & strProvCategory2
							End If

							If UBound(subComponents) > 0 Then
								strProvStatus2 = subComponents(1).ToString.Trim
								dv277.RowFilter = "CODE_TYPE='STATUS' AND CODE='" & strProvStatus2 & "'"
								If dv277.Count > 0 Then
									strProvStatusDesc2 = Get277Definition(dv277, dtheader1)
								Else
									strProvStatusDesc2 = "Unknown Status Code:" & strProvStatus2
								End If

							End If

							If UBound(subComponents) > 1 AndAlso subComponents(2).ToString.Length > 0 Then
								Select Case subComponents(2).ToString
									Case "36"
										strProvEntity2 = "Employer"
									Case "40"
										strProvEntity2 = "Receiver"
									Case "41"
										strProvEntity2 = "Submitter"
									Case "AY"
										strProvEntity2 = "Clearinghouse"
									Case "PR"
										strProvEntity2 = "Payer"
									Case Else
										dv277.RowFilter = "CODE_TYPE='ENTITY' AND CODE='" & subComponents(2).ToString & "'"
										If dv277.Count > 0 Then
											strProvEntity2 = dv277(0)("MEANING").ToString
										Else
											strProvEntity2 = "Unknown Entity Code:" & subComponents(2).ToString
										End If
								End Select
							End If
							If strProvEntity2 <> "" Then
								If strProvStatusDesc2.ToUpper.Contains("ENTITY") Then
									strProvStatusDesc2 = strProvStatusDesc2.Replace("Entity", strProvEntity2)
								Else
									strProvStatusDesc2 = strProvEntity2 & ": " & strProvStatusDesc2
								End If
							End If

						End If

						' Element 11 holds a third status composite for the provider.
						If UBound(components) > 10 Then
							subComponents = components(11).Split(slev)
							strProvCategory3 = subComponents(0).ToString.Trim
							dv277.RowFilter = "CODE_TYPE='CATEGORY' AND CODE='" & strProvCategory3 & "'"
							If dv277.Count > 0 Then
								strProvCategoryDesc3 = Get277Definition(dv277, dtheader1)
							Else
								strProvCategoryDesc3 = "Unknown Group Code:" & strProvCategory3
							End If

							If UBound(subComponents) > 0 Then
								strProvStatus3 = subComponents(1).ToString.Trim
								dv277.RowFilter = "CODE_TYPE='STATUS' AND CODE='" & strProvStatus3 & "'"
								If dv277.Count > 0 Then
									strProvStatusDesc3 = Get277Definition(dv277, dtheader1)
								Else
									strProvStatusDesc3 = "Unknown Status Code:" & strProvStatus3
								End If

							End If

							If UBound(subComponents) > 1 AndAlso subComponents(2).ToString.Length > 0 Then
								Select Case subComponents(2).ToString
									Case "36"
										strProvEntity3 = "Employer"
									Case "40"
										strProvEntity3 = "Receiver"
									Case "41"
										strProvEntity3 = "Submitter"
									Case "AY"
										strProvEntity3 = "Clearinghouse"
									Case "PR"
										strProvEntity3 = "Payer"
									Case Else
										dv277.RowFilter = "CODE_TYPE='ENTITY' AND CODE='" & subComponents(2).ToString & "'"
										If dv277.Count > 0 Then
											strProvEntity3 = dv277(0)("MEANING").ToString
										Else
											strProvEntity3 = "Unknown Entity Code:" & subComponents(2).ToString
										End If
								End Select
							End If
							If strProvEntity3 <> "" Then
								If strProvStatusDesc3.ToUpper.Contains("ENTITY") Then
									strProvStatusDesc3 = strProvStatusDesc3.Replace("Entity", strProvEntity3)
								Else
									strProvStatusDesc3 = strProvEntity3 & ": " & strProvStatusDesc3
								End If
							End If

						End If

					' Claim and service lines share one set of claim variables, so a service-level
					' STC overwrites the claim status in its own row.
					Case "C", "S"
						strClaimAcceptedorRejected = ""
						strClaimCategory = ""
						strClaimCategoryDesc = ""
						strClaimStatus = ""
						strClaimStatusDesc = ""
						strClaimEntity = ""
						strClaimCategory2 = ""
						strClaimCategoryDesc2 = ""
						strClaimStatus2 = ""
						strClaimStatusDesc2 = ""
						strClaimEntity2 = ""
						strClaimCategory3 = ""
						strClaimCategoryDesc3 = ""
						strClaimStatus3 = ""
						strClaimStatusDesc3 = ""
						strClaimEntity3 = ""
						strUDF1 = ""
						' A status with no DTP*472 of its own keeps no earlier status's service date.
						dtServiceDate = Nothing
						' At claim level the procedure code is cleared so that a claim row does
						' not show the previous service line's code. At service level the code set
						' by the SVC segment is kept.
						If r277level = "C" Then
							strProcedureCode = ""
						End If

						strClaimCategory = subComponents(0).ToString.Trim
						dv277.RowFilter = "CODE_TYPE='CATEGORY' AND CODE='" & strClaimCategory & "'"
						If dv277.Count > 0 Then
							strClaimCategoryDesc = Get277Definition(dv277, dtheader1)
						Else
							strClaimCategoryDesc = "Unknown Group Code:" & strClaimCategory
						End If


						If UBound(subComponents) > 0 Then
							strClaimStatus = subComponents(1).ToString.Trim
							dv277.RowFilter = "CODE_TYPE='STATUS' AND CODE='" & strClaimStatus & "'"
							If dv277.Count > 0 Then
								strClaimStatusDesc = Get277Definition(dv277, dtheader1)
							Else
								strClaimStatusDesc = "Unknown Status Code:" & strClaimStatus
							End If

						End If

						' Claim-level entity mapping also recognises "03", which the batch and
						' provider blocks send to the table lookup instead.
						If UBound(subComponents) > 1 AndAlso subComponents(2).ToString.Length > 0 Then
							Select Case subComponents(2).ToString
								Case "03"
									strClaimEntity = "Dependant"
								Case "36"
									strClaimEntity = "Employer"
								Case "40"
									strClaimEntity = "Receiver"
								Case "41"
									strClaimEntity = "Submitter"
								Case "AY"
									strClaimEntity = "Clearinghouse"
								Case "PR"
									strClaimEntity = "Payer"
								Case Else
									dv277.RowFilter = "CODE_TYPE='ENTITY' AND CODE='" & subComponents(2).ToString & "'"
									If dv277.Count > 0 Then
										strClaimEntity = dv277(0)("MEANING").ToString
									Else
										strClaimEntity = "Unknown Entity Code:" & subComponents(2).ToString
									End If
							End Select
						End If
						If strClaimEntity <> "" Then
							If strClaimStatusDesc.ToUpper.Contains("ENTITY") Then
								strClaimStatusDesc = strClaimStatusDesc.Replace("Entity", strClaimEntity)
							Else
								strClaimStatusDesc = strClaimEntity & ": " & strClaimStatusDesc
							End If
						End If

						If UBound(components) > 2 Then
							If components(3).ToString = "U" Then
								strClaimAcceptedorRejected = "Rejected"
							ElseIf components(3).ToString = "WQ" Then
								strClaimAcceptedorRejected = "Accepted"
							Else
								strClaimAcceptedorRejected = ""
							End If
						End If

						' The claim amount is taken only when element 4 is numeric. Otherwise the
						' value set at the patient NM1 or by an earlier STC stays.
						If UBound(components) > 3 AndAlso IsNumeric(components(4)) Then
							dClaimAmt = components(4)
						End If

						If UBound(components) > 9 Then
							subComponents = components(10).Split(slev)
							strClaimCategory2 = subComponents(0).ToString.Trim
							dv277.RowFilter = "CODE_TYPE='CATEGORY' AND CODE='" & strClaimCategory2 & "'"
							If dv277.Count > 0 Then
								strClaimCategoryDesc2 = Get277Definition(dv277, dtheader1)
							Else
								strClaimCategoryDesc2 = "Unknown Group Code:" & strClaimCategory2
							End If


							If UBound(subComponents) > 0 Then
								strClaimStatus2 = subComponents(1).ToString.Trim
								dv277.RowFilter = "CODE_TYPE='STATUS' AND CODE='" & strClaimStatus2 & "'"
								If dv277.Count > 0 Then
									strClaimStatusDesc2 = Get277Definition(dv277, dtheader1)
								Else
									strClaimStatusDesc2 = "Unknown Status Code:" & strClaimStatus2
								End If

							End If

							If UBound(subComponents) > 1 AndAlso subComponents(2).ToString.Length > 0 Then
								Select Case subComponents(2).ToString
									Case "03"
										strClaimEntity2 = "Dependant"
									Case "36"
										strClaimEntity2 = "Employer"
									Case "40"
										strClaimEntity2 = "Receiver"
									Case "41"
										strClaimEntity2 = "Submitter"
									Case "AY"
										strClaimEntity2 = "Clearinghouse"
									Case "PR"
										strClaimEntity2 = "Payer"
									Case Else
										dv277.RowFilter = "CODE_TYPE='ENTITY' AND CODE='" & subComponents(2).ToString & "'"
										If dv277.Count > 0 Then
											strClaimEntity2 = dv277(0)("MEANING").ToString
										Else
											strClaimEntity2 = "Unknown Entity Code:" & subComponents(2).ToString
										End If
								End Select
							End If
							If strClaimEntity2 <> "" Then
								If strClaimStatusDesc2.ToUpper.Contains("ENTITY") Then
									strClaimStatusDesc2 = strClaimStatusDesc2.Replace("Entity", strClaimEntity2)
								Else
									strClaimStatusDesc2 = strClaimEntity2 & ": " & strClaimStatusDesc2
								End If
							End If

						End If

						If UBound(components) > 10 Then
							subComponents = components(11).Split(slev)
							strClaimCategory3 = subComponents(0).ToString.Trim
							dv277.RowFilter = "CODE_TYPE='CATEGORY' AND CODE='" & strClaimCategory3 & "'"
							If dv277.Count > 0 Then
								strClaimCategoryDesc3 = Get277Definition(dv277, dtheader1)
							Else
								strClaimCategoryDesc3 = "Unknown Group Code:" & strClaimCategory3
							End If


							If UBound(subComponents) > 0 Then
								strClaimStatus3 = subComponents(1).ToString.Trim
								dv277.RowFilter = "CODE_TYPE='STATUS' AND CODE='" & strClaimStatus3 & "'"
								If dv277.Count > 0 Then
									strClaimStatusDesc3 = Get277Definition(dv277, dtheader1)
								Else
									strClaimStatusDesc3 = "Unknown Status Code:" & strClaimStatus3
								End If

							End If

							If UBound(subComponents) > 1 AndAlso subComponents(2).ToString.Length > 0 Then
								Select Case subComponents(2).ToString
									Case "03"
										strClaimEntity3 = "Dependant"
									Case "36"
										strClaimEntity3 = "Employer"
									Case "40"
										strClaimEntity3 = "Receiver"
									Case "41"
										strClaimEntity3 = "Submitter"
									Case "AY"
										strClaimEntity3 = "Clearinghouse"
									Case "PR"
										strClaimEntity3 = "Payer"
									Case Else
										dv277.RowFilter = "CODE_TYPE='ENTITY' AND CODE='" & subComponents(2).ToString & "'"
										If dv277.Count > 0 Then
											strClaimEntity3 = dv277(0)("MEANING").ToString
										Else
											strClaimEntity3 = "Unknown Entity Code:" & subComponents(2).ToString
										End If
								End Select
							End If
							If strClaimEntity3 <> "" Then
								If strClaimStatusDesc3.ToUpper.Contains("ENTITY") Then
									strClaimStatusDesc3 = strClaimStatusDesc3.Replace("Entity", strClaimEntity3)
								Else
									strClaimStatusDesc3 = strClaimEntity3 & ": " & strClaimStatusDesc3
								End If
							End If

						End If
						' Element 12, when present, is written to column 67.
						If UBound(components) > 11 Then
							strUDF1 = components(12).ToString
						End If

						' Look-ahead over the segments that follow this STC, without moving i1. It
						' stops at the next SVC, HL or TRN so that a following claim's or
						' service's REF or DTP is not taken. REF*1K sets the claim number, and the
						' first valid DTP*472 sets the service date and ends the scan. The main
						' loop later reaches these same segments but they match none of its
						' branches.
						For j As Long = i1 + 1 To UBound(elements)
							If (elements(j).ToString.StartsWith("SVC") Or elements(j).ToString.StartsWith("HL") Or elements(j).ToString.StartsWith("TRN")) Then
								Exit For
							ElseIf (elements(j).ToString.StartsWith("REF" & s & "1K")) Then
								components = elements(j).Split(s)
								If UBound(components) > 1 Then
									strClaimNumber = components(2).ToString
								End If

							ElseIf (elements(j).ToString.StartsWith("DTP" & s & "472")) Then
								components = elements(j).Split(s)
								If UBound(components) > 2 Then
									' Hyphens are removed, so a range of two eight-digit dates
									' becomes 16 digits. Only the first eight are used: month from
									' positions 4–5, day from 6–7 and year from 0–3.
									components(2) = components(3).Replace("-", "")
									If ((components(2).ToString.Length = 8 Or components(2).ToString.Length = 16) AndAlso IsNumeric(components(2))) Then
										dtServiceDate = components(2).Substring(4, 2) & "/" & components(2).Substring(6, 2) & "/" & components(2).Substring(0, 4)
										Exit For
									End If
								End If
							End If
						Next
						' Asks for exactly one report row for this STC, built at the bottom of
						' this loop pass.
						bfirst = True
				End Select
			ElseIf (elements(i1).StartsWith("NM1" & s & "85")) Then
				' NM1*85 starts a new provider group. Provider totals, names and status fields are
				' cleared and the level becomes P, so nothing from the previous provider reaches
				' its claims.
				strProvAcceptedorRejected = ""
				dProvAmt = 0
				dAcceptedAmt = 0
				iAcceptedcount = 0
				iRejectedcount = 0
				dRejectedAmt = 0
				strProvCategoryDesc = ""
				strProvCategory = ""
				strProviderName = ""
				strProvStatusDesc = ""
				strProvStatus = ""
				strProvEntity = ""
				strProvCategory2 = ""
				strProvStatus2 = ""
				strProvCategoryDesc2 = ""
				strProvStatusDesc2 = ""
				strProvEntity2 = ""
				strProvCategory3 = ""
				strProvStatus3 = ""
				strProvCategoryDesc3 = ""
				strProvStatusDesc3 = ""
				strProvEntity3 = ""

				r277level = "P"
				' The provider name is element 3, with ", " and element 4 added when element 4 is
				' not empty.
				components = elements(i1).Split(s)
				strProviderName = ""
				If UBound(components) > 2 Then
					strProviderName = components(3).ToString
				End If
				If UBound(components) > 3 AndAlso components(4).ToString.Length > 0 Then
					strProviderName = strProviderName & ", " & components(4).ToString
				End If
				iAcceptedcount = 0
				iRejectedcount = 0
				dAcceptedAmt = 0
				dRejectedAmt = 0
				dProvAmt = 0
				strProvCategory = ""
				strProvStatus = ""
				strProvCategoryDesc = ""
				strProvStatusDesc = ""
				strProvEntity = ""
				strProvAcceptedorRejected = ""

			ElseIf (elements(i1).StartsWith("QTY" & s & "QA")) Then
				' QTY*QA and QTY*QC always fill the provider counters, whatever the current level.
				components = elements(i1).Split(s)
				If UBound(components) > 1 Then
					iAcceptedcount = components(2)
				End If

			ElseIf (elements(i1).StartsWith("QTY" & s & "QC")) Then
				components = elements(i1).Split(s)
				If UBound(components) > 1 Then
					iRejectedcount = components(2)
				End If
			ElseIf (elements(i1).StartsWith("AMT" & s & "YU")) Then
				components = elements(i1).Split(s)
				If UBound(components) > 1 Then
					If IsNumeric(components(2)) Then
						dAcceptedAmt = components(2)
					End If
				End If
			ElseIf (elements(i1).StartsWith("AMT" & s & "YY")) Then
				components = elements(i1).Split(s)
				If UBound(components) > 1 Then
					If IsNumeric(components(2)) Then
						dRejectedAmt = components(2)
					End If
				End If
			ElseIf (elements(i1).StartsWith("NM1" & s & "QC") Or elements(i1).StartsWith("NM1" & s & "IL")) Then
				' A patient NM1 (QC or IL) starts a new claim. Claim ID, number, amount and status
				' fields are cleared and the level becomes C. The patient name is joined from
				' elements 3 and 4 like the other names.
				strClaimNumber = ""
				strClaimCategoryDesc = ""
				strClaimCategory = ""
				strClaimAcceptedorRejected = ""
				strClaimStatusDesc = ""
				strClaimStatus = ""
				strClaimEntity = ""
				strClaimCategory2 = ""
				strClaimStatus2 = ""
				strClaimCategoryDesc2 = ""
				strClaimStatusDesc2 = ""
				strClaimEntity2 = ""
				strClaimCategory3 = ""
				strClaimStatus3 = ""
				strClaimCategoryDesc3 = ""
				strClaimStatusDesc3 = ""
				strClaimEntity3 = ""
				strClaimID = ""
				strPatientName = ""
				dClaimAmt = 0
				r277level = "C"
				components = elements(i1).Split(s)
				If UBound(components) > 2 Then
					strPatientName = components(3).ToString
				End If
				If UBound(components) > 3 Then
					If components(4).ToString.Length > 0 Then
						strPatientName = strPatientName & ", " & components(4).ToString
					End If
				End If

			ElseIf (elements(i1).StartsWith("TRN" & s & "2")) Then
				components = elements(i1).Split(s)
				' At batch level a numeric TRN*2 value becomes the record identifier, keeping only
				' its last eight digits. For example, "123456789012" becomes 56789012. A value of
				' eight digits or fewer is used whole, and a non-numeric value is ignored.
				If r277level = "B" Then
					If UBound(components) > 1 Then
						If IsNumeric(components(2)) Then
							strTrn = components(2)
							If strTrn.Length > 8 Then
								lRecordIdentifier = Convert.ToInt64(strTrn.Substring(strTrn.Length - 8))
							Else
								lRecordIdentifier = Convert.ToInt64(strTrn)
							End If
						End If
					End If
				Else
					' Below batch level, element 2 is the claim ID and the level returns to C.
					' This way a TRN that follows service lines moves later STC segments back to
					' claim level.
					If UBound(components) > 1 Then
						strClaimID = components(2).ToString
						r277level = "C"
					End If

				End If
			ElseIf (elements(i1).StartsWith("SVC" & s)) Then
				' SVC switches to service level. The procedure code is the second component of
				' element 1 (for example "HC:CODE" gives "CODE"), and element 2 becomes the line
				' charge only when it is numeric.
				components = elements(i1).Split(s)
				r277level = "S"
				If UBound(components) > 0 Then
					subComponents = components(1).Split(slev)

					If UBound(subComponents) > 0 Then
						strProcedureCode = subComponents(1)
					End If
				End If
				If UBound(components) > 1 AndAlso components(2).ToString.Length > 0 Then
					If IsNumeric(components(2)) Then
						dCharge = components(2)
					End If
				End If

			End If

			' The row is built after this pass's segment was handled, so it includes what the STC
			' and its look-ahead just set. Batch, provider and header values are copied into every
			' row, so each row stands alone for the report. Values are placed by column index
			' according to table 0 of the schema.
			If bfirst = True Then
				drNew = dtheader.NewRow

				drNew(7) = dAmtCharge
				drNew(20) = dBatchAcceptedAmt
				drNew(18) = iBatchAcceptedQty
				drNew(19) = iBatchRejectedQty
				drNew(9) = strBatchCategoryDesc
				drNew(8) = strBatchCategory
				drNew(21) = dBatchRejectedAmt
				drNew(11) = strBatchStatusDesc
				drNew(10) = strBatchStatus
				drNew(12) = strBatchEntity
				drNew(14) = strBatchCategoryDesc2
				drNew(13) = strBatchCategory2
				drNew(16) = strBatchStatusDesc2
				drNew(15) = strBatchStatus2
				drNew(17) = strBatchEntity2
				drNew(22) = strAcceptedorRejected
				drNew(0) = lRecordIdentifier

				drNew(65) = dClaimAmt

				drNew(63) = strClaimNumber

				' When no DTP*472 was found, the row gets Date's default value here.
				drNew(64) = dtServiceDate
				drNew(49) = strClaimCategoryDesc
				drNew(48) = strClaimCategory
				drNew(66) = strClaimAcceptedorRejected
				drNew(51) = strClaimStatusDesc
				drNew(50) = strClaimStatus
				drNew(52) = strClaimEntity
				drNew(54) = strClaimCategoryDesc2
				drNew(53) = strClaimCategory2
				drNew(56) = strClaimStatusDesc2
				drNew(55) = strClaimStatus2
				drNew(57) = strClaimEntity2
				drNew(59) = strClaimCategoryDesc3
				drNew(58) = strClaimCategory3
				' The level letter (C or S) lets the report tell claim rows from service-line
				' rows.
				drNew(45) = r277level
				drNew(61) = strClaimStatusDesc3
				drNew(60) = strClaimStatus3
				drNew(62) = strClaimEntity3
				drNew(67) = strUDF1

				drNew(5) = dtNDCDate
				drNew(4) = dtMaxDate

				' Consecutive rows for the same claim blank the ID after the first. For example,
				' two STC segments under one claim give the ID on the first row and an empty value
				' on the second.
				If strClaimID = strLastClaimID Then
					drNew(47) = ""
				Else
					drNew(47) = strClaimID
				End If

				strLastClaimID = strClaimID
				drNew(46) = strPatientName
				drNew(41) = strProvAcceptedorRejected
				drNew(43) = dProvAmt
				drNew(42) = dAcceptedAmt
				drNew(39) = iAcceptedcount
				drNew(40) = iRejectedcount

				drNew(25) = strProvCategoryDesc
				drNew(24) = strProvCategory
				drNew(30) = strProvCategoryDesc2
				drNew(29) = strProvCategory2
				drNew(32) = strProvStatusDesc2
				drNew(31) = strProvStatus2
				drNew(33) = strProvEntity2
				drNew(35) = strProvCategoryDesc3
				drNew(34) = strProvCategory3
				drNew(37) = strProvStatusDesc3
				drNew(36) = strProvStatus3
				drNew(38) = strProvEntity3
				drNew(23) = strProviderName
				drNew(44) = dRejectedAmt
				drNew(27) = strProvStatusDesc
				drNew(26) = strProvStatus
				drNew(28) = strProvEntity
				drNew(6) = sSubmitterName
				drNew(1) = dtDOS
				drNew(2) = sPayer
				drNew(69) = dCharge
				drNew(68) = strProcedureCode
				' dtEmpty is never assigned, so column 70 always receives Date's default value.
				drNew(70) = dtEmpty
				drNew(3) = strPayerid

				dtheader.Rows.Add(drNew)
				bfirst = False
			End If

		Next

		' The report file and output mode go into shared fields before the viewer opens.
		' ShowDialog then blocks until the user closes the viewer.
		gloRptFileName = EndingSlash(My.Application.Info.DirectoryPath) & "ClaimStatus.rpt"
		gloRptOutputMethod = 0

		frmRptViewer.ShowDialog()
	End Sub
#End Region
End Class
