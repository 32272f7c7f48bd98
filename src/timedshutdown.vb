' Comparers and list items for list views. Each comparer takes a column index and a sort order,
' and it can serve as a ListView's item sorter because it implements IComparer. The string and
' integer comparers compare a column's text, while the boolean one ranks items by their check box.
' An item with too few subitems for the column counts as empty or unchecked. The two item classes
' fill their later columns from a window's handle, name and class, or from a Process. They leave
' the first column's text blank and keep the source handle or process on the item.
Option Strict On
Option Explicit On 
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility 
Imports System.Runtime.Interopservices



''' <summary>
''' The column number only decides whether an item counts. An item with enough subitems scores 1
''' when checked and 0 otherwise, and its subitem text is never read.
''' </summary>
Public Class ListViewBooleanComparer
    Implements IComparer

    ' Compare the items in the appropriate column
    ' using integer comparison
    Private m_ColumnNumber As Integer
    Private m_SortOrder As SortOrder
    Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
        m_ColumnNumber = column_number
        m_SortOrder = sort_order
    End Sub

    ' Compare the items.
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' Get the integer values.
        Dim item_1 As ListViewItem = DirectCast(x, ListViewItem)
        Dim first_int As Integer
        ' An item too short for the column scores 0, the same as an unchecked one.
        If item_1.SubItems.Count <= m_ColumnNumber Then
            first_int = 0
        Else
            first_int = 0
            If item_1.Checked Then
                first_int = 1
            End If
        End If

        Dim item_2 As ListViewItem = DirectCast(y, ListViewItem)
        Dim second_int As Integer
        If item_2.SubItems.Count <= m_ColumnNumber Then
            second_int = 0
        Else
            second_int = 0
            If item_2.Checked Then
                second_int = 1
            End If

        End If

        ' Compare them
        If m_SortOrder = SortOrder.Ascending Then
            ' This intCompare returns 1 when its first argument is smaller, so Ascending puts
            ' checked items first. A checked x (1) against an unchecked y (0) gives -1.
            Return intCompare(first_int, second_int)
        Else
            Return intCompare(second_int, first_int)

        End If
    End Function

    ' Compare the integer values.
    Private Function intCompare(ByVal x As Integer, ByVal y As Integer) As Integer

        If x < y Then
            Return 1
        ElseIf x > y Then
            Return -1

        Else
            Return 0

        End If

    End Function
End Class

''' <summary>
''' The first column's text is left blank so that the name and class land in the second and third
''' columns.
''' </summary>
Public Class WindowListViewItem
    Inherits ListViewItem

    ''' <summary>
    ''' Keeps the window handle with the row, since the displayed text does not contain it.
    ''' </summary>
    Public apphwnd As Integer
    Public Sub New(ByVal handle As Integer, ByVal wndName As String, ByVal wndclass As String)

        apphwnd = handle

        Me.Text = ""
        Me.SubItems.Add(wndName)

        Me.SubItems.Add(wndclass)

    End Sub
End Class

''' <summary>
''' Cells are read with Integer.Parse, so each compared cell must hold a whole number in the current
''' culture's format. An item without the column gets empty text.
''' </summary>
Public Class ListViewIntegerComparer
    Implements IComparer

    ' Compare the items in the appropriate column
    ' using integer comparison
    Private m_ColumnNumber As Integer
    Private m_SortOrder As SortOrder
    Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)

        m_ColumnNumber = column_number
        m_SortOrder = sort_order

    End Sub

    

    ' Compare the items.
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
        Implements IComparer.Compare

        ' Get the integer values.
        Dim item_1 As ListViewItem = DirectCast(x, ListViewItem)
        Dim text_1 As String
        If item_1.SubItems.Count <= m_ColumnNumber Then
                        
            text_1 = ""
        Else

            text_1 = item_1.SubItems(m_ColumnNumber).Text
        End If


        Dim item_2 As ListViewItem = DirectCast(y, ListViewItem)
        Dim text_2 As String
        If item_2.SubItems.Count <= m_ColumnNumber Then
            text_2 = ""

        Else
        text_2 = item_2.SubItems(m_ColumnNumber).Text

        End If

        ' Compare them
        If m_SortOrder = SortOrder.Ascending Then
            ' Descending just swaps the arguments. Values 5 and 12 give -1 in ascending order and
            ' 1 in descending order.
            Return intCompare(integer.Parse(text_1), integer.Parse(text_2))
        Else
            Return intCompare(integer.Parse(text_2), integer.Parse(text_1))

        End If
    End Function

    ' Compare the integer values.
    Private Function intCompare(ByVal x As Integer, ByVal y As Integer) As Integer

        If x < y Then
            Return -1
        ElseIf x > y Then
            Return 1

        Else
            Return 0
        End If

    End Function
End Class

''' <summary>
''' String.Compare here is case-sensitive and follows the current culture. A missing column counts
''' as empty text, which sorts before any non-empty text.
''' </summary>
Friend Class ListViewStringComparer
    Implements IComparer

    ' Compare the items in the appropriate column
    ' using string comparison
    Private m_ColumnNumber As Integer
    Private m_SortOrder As SortOrder

    Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)

        m_ColumnNumber = column_number
        m_SortOrder = sort_order

    End Sub

    ' Compare the items.
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
        Implements IComparer.Compare

        ' Get the text values.
        Dim item_1 As ListViewItem = DirectCast(x, ListViewItem)
        Dim text_1 As String
        If item_1.SubItems.Count <= m_ColumnNumber Then

            text_1 = ""
        Else

            text_1 = item_1.SubItems(m_ColumnNumber).Text
        End If


        Dim item_2 As ListViewItem = DirectCast(y, ListViewItem)
        Dim text_2 As String
        If item_2.SubItems.Count <= m_ColumnNumber Then
            text_2 = ""

        Else
            text_2 = item_2.SubItems(m_ColumnNumber).Text

        End If

        ' Compare them
        If m_SortOrder = SortOrder.Ascending Then
            Return String.Compare(text_1, text_2)
        Else
            Return String.Compare(text_2, text_1)
        End If
    End Function

End Class

''' <summary>
''' The columns after the blank first one hold the process id, the process name and the main
''' module's file name. proc keeps the Process itself with the row.
''' </summary>
Public Class ProcessListViewItem
    Inherits ListViewItem
    Public proc As Process

    Public Sub New(ByVal newProc As Process)
        proc = newProc

        Me.Text = ""
        Me.SubItems.Add(proc.Id.ToString)
        Me.SubItems.Add(proc.ProcessName)
        Me.SubItems.Add(proc.MainModule.ModuleName)

    End Sub
End Class
