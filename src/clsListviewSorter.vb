' Orders ListView items through IComparer by the text of one column. Compare reads that column
' from each item, treating a missing subitem as "", and optionally normalizes dotted section
' names. It then compares both texts as numbers when both are numeric, as dates when both parse as
' dates, and otherwise as strings. Descending order swaps the operands.
Imports System.Windows.Forms
Imports System.Collections
Imports System


Public Class clsListviewSorter : Implements IComparer

    ' The column to sort.
    Private m_ColumnNumber As Integer
    ' The sort order for this column.
    Private m_SortOrder As SortOrder
    ''' <summary>
    ''' When True, Compare passes both texts through FormatSectionName before comparing them.
    ''' </summary>
    Private m_Format As Boolean
    ' Constructor.
    Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder, Optional bFormatSections As Boolean = False)
        m_ColumnNumber = column_number
        m_SortOrder = sort_order
        m_Format = bFormatSections
    End Sub
    ' Compare the items in the appropriate column
    ' for objects x and y.
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim item_x As ListViewItem = DirectCast(x, ListViewItem)
        Dim item_y As ListViewItem = DirectCast(y, ListViewItem)


        Dim NewText_x As String
        If item_x.SubItems.Count <= m_ColumnNumber Then
            NewText_x = ""
        Else
            NewText_x = item_x.SubItems(m_ColumnNumber).Text
        End If

        Dim NewText_y As String
        If item_y.SubItems.Count <= m_ColumnNumber Then
            NewText_y = ""
        Else
            NewText_y = item_y.SubItems(m_ColumnNumber).Text
        End If

        If m_Format Then
            NewText_x = FormatSectionName(NewText_x, False)
            NewText_y = FormatSectionName(NewText_y, False)
        End If

        ' A numeric text paired with a non-numeric one falls through to the date test and then to
        ' String.Compare, which is culture-sensitive.
        If m_SortOrder = SortOrder.Ascending Then
            If IsNumeric(NewText_x) And IsNumeric(NewText_y) Then
                Return CDbl(NewText_x).CompareTo(CDbl(NewText_y))
            ElseIf IsDate(NewText_x) And IsDate(NewText_y) Then
                Return Date.Parse(NewText_x).CompareTo(Date.Parse(NewText_y))
            Else
                Return String.Compare(NewText_x, NewText_y)

            End If

        Else
            If IsNumeric(NewText_x) And IsNumeric(NewText_y) Then
                Return CDbl(NewText_y).CompareTo(CDbl(NewText_x))
            ElseIf IsDate(NewText_x) And IsDate(NewText_y) Then
                Return Date.Parse(NewText_y).CompareTo(Date.Parse(NewText_x))
            Else
                Return String.Compare(NewText_y, NewText_x)
            End If

        End If
    End Function
    ''' <summary>
    ''' Pads every numeric dot-separated part to five digits so that a string compare orders the
    ''' parts by value: "1.10" becomes ".00001.00010" and "1.9" becomes ".00001.00009". Each numeric
    ''' part gets a leading ".", non-numeric parts are appended without a separator, and text
    ''' without "." is returned unchanged. With bOriginal True, leading zeros are dropped instead.
    ''' </summary>
    Private Function FormatSectionName(ByVal Section As String, ByVal bOriginal As Boolean) As String
        If InStr(Section, ".") Then
            Dim sA() As String = Split(Section, ".")
            Dim sLine As String = ""
            For n = 0 To UBound(sA)
                If IsNumeric(sA(n)) Then
                    If bOriginal Then
                        sLine &= "." & CInt(sA(n)).ToString
                    Else
                        sLine &= "." & Format(CInt(sA(n)), "00000")
                    End If
                Else
                    sLine &= sA(n)
                End If
            Next
            Return sLine
        End If
        Return Section
    End Function

End Class
