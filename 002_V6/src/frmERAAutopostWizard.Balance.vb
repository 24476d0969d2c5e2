' Keeps the running balances of the ERA autopost grid up to date. BalanceBill takes a row and
' finds its block, which runs from the nearest "T" row above it to the nearest "=" row below it.
' It totals the adjustment columns into the "=" row, works out and colors that row's balance, then
' copies those totals to later "T" rows with the same match number and rebalances them
' recursively. Every BalanceBill call that finds a valid block ends with BalanceAll, which sums
' the posted amount over the whole grid and checks it against the check amount label.
Imports SharedLibrary.Era_EOB

Partial Public Class frmERAAutopostWizard
    Inherits System.Windows.Forms.Form

    Private Sub BalanceBill(iRowNumber As Long)
        Dim lTPRow As Long = -1
        Dim lECRow As Long = -1
        Dim iColCount As Short
        Dim dTotal As Double
        Dim i As Long, j As Long

        ' Both searches start at iRowNumber itself, so a row already marked "T" or "=" acts as its
        ' own boundary.
        For i = iRowNumber To 1 Step -1
            If flxGrid.TextMatrix(i, 0) = "T" Then
                lTPRow = i
                Exit For
            End If
        Next i
        For i = iRowNumber To flxGrid.Rows - 1
            If flxGrid.TextMatrix(i, 0) = "=" Then
                lECRow = i
                Exit For
            End If
        Next i
        ' Without both markers, or with them out of order, there is no block to total and the grid
        ' is left unchanged.
        If lTPRow = -1 Or lECRow = -1 Then Exit Sub
        If lTPRow >= lECRow Then Exit Sub

        With flxGrid
            For iColCount = CINT(eEraGrid.Adj3) To CINT(eEraGrid.MaxColumn)
                dTotal = 0
                ' .Col and .Row select the current cell because CellFontStrikeThrough reads only
                ' that cell's formatting. Struck-out cells and rows marked "C" in column 0 are
                ' left out of the total.
                .Col = iColCount
                For j = lTPRow To lECRow - 1
                    .Row = j
                    If .CellFontStrikeThrough = False AndAlso .TextMatrix(j, 0) <> "C" Then
                        If IsNumeric(.TextMatrix(j, iColCount)) Then
                            dTotal += CDbl(.TextMatrix(j, iColCount))
                        End If
                    End If
                Next j
                ' A zero total is shown as a blank cell rather than as a currency zero.
                If dTotal <> 0 Then
                    .TextMatrix(lECRow, iColCount) = Format(dTotal, "Currency")
                Else
                    .TextMatrix(lECRow, iColCount) = ""
                End If
            Next iColCount
            ' Balance is TPClaimPaid on the "=" row minus each total just written. For example,
            ' paid 100 with totals 60 and 30 gives 10 (yellow), while totals 60 and 40 give 0
            ' (green).
            dTotal = 0
            If IsNumeric(.TextMatrix(lECRow, eEraGrid.TPClaimPaid)) Then
                dTotal = CDbl(.TextMatrix(lECRow, eEraGrid.TPClaimPaid))
            End If
            For iColCount = CInt(eEraGrid.Adj3) To CInt(eEraGrid.MaxColumn)
                If IsNumeric(.TextMatrix(lECRow, iColCount)) Then
                    dTotal = dTotal - CDbl(.TextMatrix(lECRow, iColCount))
                End If
            Next iColCount
            .TextMatrix(lECRow, eEraGrid.Balance) = Format(dTotal, "Currency")
            ' CellBackColor paints only the current cell, so the Balance cell of the "=" row is
            ' selected first. Rounding to cents keeps floating-point residue from blocking green.
            .Col = eEraGrid.Balance
            .Row = lECRow

            If Math.Round(dTotal, 2) = 0 Then
                .CellBackColor = Color.LightGreen
            ElseIf Math.Round(dTotal, 2) > 0 Then
                .CellBackColor = Color.Yellow
            ElseIf Math.Round(dTotal, 2) < 0 Then
                .CellBackColor = Color.Tomato
            End If

            If IsNumeric(.TextMatrix(lECRow, eEraGrid.MatchNbr)) Then
                ' A positive match number links this block to later "T" rows carrying the same
                ' number. Each one gets a copy of the totals and is rebalanced through a recursive
                ' call, which also reruns BalanceAll.
                Dim iNextTPECClick As Long = .TextMatrix(lECRow, eEraGrid.MatchNbr)
                If iNextTPECClick > 0 AndAlso
                    .Rows - 1 > lECRow Then
                    For j = lECRow To .Rows - 1
                        If IsNumeric(.TextMatrix(j, eEraGrid.MatchNbr)) Then
                            If CDbl(.TextMatrix(j, eEraGrid.MatchNbr)) = iNextTPECClick AndAlso
                                    .TextMatrix(j, eEraGrid.OpenClose).ToString = "T" Then
                                For iColCount = CInt(eEraGrid.Adj3) To CInt(eEraGrid.MaxColumn)
                                    .TextMatrix(j, iColCount) = .TextMatrix(lECRow, iColCount)
                                Next
                                BalanceBill(j)
                            End If
                        End If
                    Next
                End If
            End If
        End With
        BalanceAll()
    End Sub
    ''' <summary>
    ''' Walks every row once. Each "T" row in OpenClose decides whether the rows after it, up to the
    ''' next "T" row, are counted; they are excluded while its DED still holds the click-to-correct
    ''' prompt. Rows before the first "T" row are counted.
    ''' </summary>
    Private Sub BalanceAll()
        Dim dTemp As Double = 0
        Dim dAgg As Double = 0
        Dim bAllClicked As Boolean = True
        With flxGrid
            For i = 0 To .Rows - 1
                If .TextMatrix(i, eEraGrid.OpenClose) = "T" And .TextMatrix(i, eEraGrid.DED).Contains("CLICK HERE TO CORRECT") Then
                    bAllClicked = False
                ElseIf .TextMatrix(i, eEraGrid.OpenClose) = "T" Then
                    bAllClicked = True
                End If
                If bAllClicked Then
                    ' Only data sub-rows count. A "P" row adds the first numeric value of
                    ' TPClaimPaid, Adj1 or Adj2, checked in that order, and a "CB" row subtracts
                    ' its BalBehind.
                    If .TextMatrix(i, eEraGrid.OpenClose) = "P" And .TextMatrix(i, eEraGrid.DED) = Chr(CInt(eEraSubRows.Data)) Then
                        If IsNumeric(.TextMatrix(i, eEraGrid.TPClaimPaid)) Then
                            dAgg = dAgg + CDbl(.TextMatrix(i, eEraGrid.TPClaimPaid))
                        ElseIf IsNumeric(.TextMatrix(i, eEraGrid.Adj1)) Then
                            dAgg = dAgg + CDbl(.TextMatrix(i, eEraGrid.Adj1))
                        ElseIf IsNumeric(.TextMatrix(i, eEraGrid.Adj2)) Then
                            dAgg = dAgg + CDbl(.TextMatrix(i, eEraGrid.Adj2))
                        End If
                    ElseIf .TextMatrix(i, eEraGrid.OpenClose) = "A" And .TextMatrix(i, eEraGrid.DED) = Chr(CInt(eEraSubRows.Data)) Then
                        If IsNumeric(.TextMatrix(i, eEraGrid.AdjTotal)) Then
                            dTemp = dTemp + CDbl(.TextMatrix(i, eEraGrid.AdjTotal))
                        End If
                    ElseIf .TextMatrix(i, eEraGrid.OpenClose) = "CB" And .TextMatrix(i, eEraGrid.DED) = Chr(CInt(eEraSubRows.Data)) Then
                        If IsNumeric(.TextMatrix(i, eEraGrid.BalBehind)) Then
                            dAgg = dAgg - CDbl(.TextMatrix(i, eEraGrid.BalBehind))
                        End If
                    End If
                End If
            Next i
        End With

        lblCheckPostAmt.Text = Format(dAgg, "Currency")
        ' The match compares formatted label text, so both labels must carry the same currency
        ' formatting to turn transparent; any difference shows red.
        If lblCheckAmount.Text = lblCheckPostAmt.Text Then
            lblCheckPostAmt.BackColor = Color.Transparent
        Else
            lblCheckPostAmt.BackColor = Color.Red
        End If
    End Sub
End Class
