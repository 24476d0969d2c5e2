Option Explicit Off

Imports V6.AccountingClass
Imports System.Net.Mail
Imports Microsoft.Win32
Imports System.Net.Mime.MediaTypeNames
Imports System.Security.Cryptography
Imports System.Net.NetworkInformation
Imports TXTextControl
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Reads the chosen column as dates and throws when a cell does not convert, so every cell in that
''' column must hold a valid date; ListViewDateSort accepts empty or invalid cells.
''' </summary>
Public Class ListViewColumnSorter
    Implements System.Collections.IComparer

    ' Specifies the column to be sorted
    Private mSortColumn As Integer
    ' Specifies the order in which to sort (i.e. 'Ascending').
    Private mSortOrder As SortOrder

    ' Class constructor.  Initializes various elements
    Public Sub New(sortColumn As Integer, sortOrder As SortOrder)

        mSortColumn = sortColumn
        mSortOrder = sortOrder

    End Sub

    ' This method is inherited from the IComparer interface. It compares the two objects passed as dates.
    ' x: First object to be compared
    ' y: Second object to be compared
    ' The result of the comparison. "0" if equal, negative if 'x' is less than 'y' and positive if 'x' is greater than 'y'
    Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare

        Dim compareResult As Integer

        ' Cast the objects to be compared to ListViewItem objects
        Dim listviewX As ListViewItem = DirectCast(x, ListViewItem)
        Dim listviewY As ListViewItem = DirectCast(y, ListViewItem)

        ' Compare the two items
        If (mSortColumn = 0) Then
            ' Column 0 is the item's own Text. CType parses with the current culture, so
            ' "03/04/2021" may mean 3 April or 4 March depending on the user's settings.
            compareResult = Date.Compare(CType(listviewX.Text, Date), CType(listviewY.Text, Date))

        Else
            ' Each row must have a subitem at mSortColumn, or indexing SubItems throws.
            compareResult = Date.Compare(CType(listviewX.SubItems(mSortColumn).Text, Date), CType(listviewY.SubItems(mSortColumn).Text, Date))
        End If

        ' Calculate correct return value based on object comparison
        If (mSortOrder = SortOrder.Descending) Then
            ' Descending sort is selected, return negative result of compare operation
            compareResult = (-compareResult)

        End If

        ' Return the result
        Return compareResult

    End Function

    ''' <summary>
    ''' This nested enum is a separate type from System.Windows.Forms.SortOrder, and the constructor
    ''' takes this one, so callers must pass ListViewColumnSorter.SortOrder values.
    ''' </summary>
    Public Enum SortOrder
        Ascending = 0
        Descending = 1
    End Enum

End Class

Public Class ListViewStringSort
    Implements System.Collections.IComparer

    ' Specifies the column to be sorted
    Private mSortColumn As Integer
    ' Specifies the order in which to sort (i.e. 'Ascending').
    Private mSortOrder As System.Windows.Forms.SortOrder

    ' Class constructor.  Initializes various elements
    Public Sub New(sortColumn As Integer, sortOrder As System.Windows.Forms.SortOrder)


        mSortColumn = sortColumn
        mSortOrder = sortOrder

    End Sub

    ' This method is inherited from the IComparer interface. It compares the two objects passed as text.
    ' x: First object to be compared
    ' y: Second object to be compared
    ' The result of the comparison. "0" if equal, negative if 'x' is less than 'y' and positive if 'x' is greater than 'y'
    Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare

        Dim compareResult As Integer

        ' Cast the objects to be compared to ListViewItem objects
        Dim listviewX As ListViewItem = DirectCast(x, ListViewItem)
        Dim listviewY As ListViewItem = DirectCast(y, ListViewItem)

        ' Compare the two items
        If (mSortColumn = 0) Then
            ' String.CompareTo is culture-sensitive and goes character by character, so the text
            ' "10" sorts before "9".
            compareResult = listviewX.Text.CompareTo(listviewY.Text)
        Else
            compareResult = listviewX.SubItems(mSortColumn).Text.CompareTo(listviewY.SubItems(mSortColumn).Text)
        End If

        ' Calculate correct return value based on object comparison
        If (mSortOrder = System.Windows.Forms.SortOrder.Descending) Then
            ' Descending sort is selected, return negative result of compare operation
            compareResult = (-compareResult)

        End If

        Compare = compareResult

    End Function
End Class

Public Class ListViewNumericSort
    Implements System.Collections.IComparer

    Private mSortColumn As Integer
    Private mSortOrder As System.Windows.Forms.SortOrder

    Public Sub New(sortColumn As Integer, sortOrder As System.Windows.Forms.SortOrder)

        mSortColumn = sortColumn
        mSortOrder = sortOrder
    End Sub

    Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare

        Dim compareResult As Integer

        ' Cast the objects to be compared to ListViewItem objects
        Dim listviewX As ListViewItem = DirectCast(x, ListViewItem)
        Dim listviewY As ListViewItem = DirectCast(y, ListViewItem)

        ' Compare the two items
        If (mSortColumn = 0) Then
            ' Empty or non-numeric text makes CType throw, so every cell in the sorted column must
            ' hold a number; here "9" sorts before "10", unlike the text sort.
            compareResult = Decimal.Compare(CType(listviewX.Text, Decimal), CType(listviewY.Text, Decimal))
        Else
            ' The current culture decides the decimal and thousands separators, so "1,5" reads as
            ' 1.5 in some cultures and as 15 in others.
            compareResult = Decimal.Compare(CType(listviewX.SubItems(mSortColumn).Text, Decimal), CType(listviewY.SubItems(mSortColumn).Text, Decimal))
        End If

        ' Calculate correct return value based on object comparison
        If (mSortOrder = System.Windows.Forms.SortOrder.Descending) Then
            ' Descending sort is selected, return negative result of compare operation
            compareResult = (-compareResult)
        End If

        Compare = compareResult
    End Function

End Class

Public Class ListViewDateSort
    Implements System.Collections.IComparer
    Private mSortColumn As Integer
    Private mSortOrder As System.Windows.Forms.SortOrder
    Private mNow As Date
    Public Sub New(sortColumn As Integer, sortOrder As System.Windows.Forms.SortOrder)


        mSortColumn = sortColumn
        mSortOrder = sortOrder
        mNow = Now

    End Sub

    ''' <summary>
    ''' Any order other than Descending, including None, leaves the result ascending.
    ''' </summary>
    Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim compareResult As Integer
        Dim item1 As Date
        Dim item2 As Date
        Dim listviewX As ListViewItem = DirectCast(x, ListViewItem)
        Dim listviewY As ListViewItem = DirectCast(y, ListViewItem)

        If (mSortColumn = 0) Then

            ' Empty text and text that IsDate rejects both become the time the sorter was created
            ' instead of throwing, so such rows sort as that moment: ascending, a blank cell comes
            ' after 01/01/2020 but before any future date.
            If (listviewX.Text = "") Then
                item1 = mNow
            Else
                If (IsDate(listviewX.Text)) Then
                    Dim strTemp As String = listviewX.Text
                    item1 = CType(strTemp, Date)
                Else
                    item1 = mNow
                End If

            End If

            If (listviewY.Text = "") Then
                item2 = mNow
            Else
                If (IsDate(listviewY.Text)) Then
                    Dim strTemp As String = listviewY.Text
                    item2 = CType(strTemp, Date)
                Else
                    item2 = mNow
                End If

            End If

        Else

            ' Same fallback as for column 0, applied to the chosen subitem; each row must have a
            ' subitem at mSortColumn.
            If (listviewX.SubItems(mSortColumn).Text = "") Then
                item1 = mNow
            Else
                If (IsDate(listviewX.SubItems(mSortColumn).Text)) Then
                    Dim strTemp As String = listviewX.SubItems(mSortColumn).Text
                    item1 = CType(strTemp, Date)
                Else
                    item1 = mNow
                End If

            End If

            If (listviewY.SubItems(mSortColumn).Text = "") Then
                item2 = mNow
            Else
                If (IsDate(listviewY.SubItems(mSortColumn).Text)) Then
                    Dim strTemp As String = listviewY.SubItems(mSortColumn).Text
                    item2 = CType(strTemp, Date)
                Else
                    item2 = mNow
                End If

            End If


        End If

        ' Compare the items
        compareResult = System.DateTime.Compare(CType(item1, Date), CType(item2, Date))

        ' Return the result
        If (mSortOrder = System.Windows.Forms.SortOrder.Descending) Then
            compareResult = (-compareResult)
        End If

        Compare = compareResult

    End Function

End Class
